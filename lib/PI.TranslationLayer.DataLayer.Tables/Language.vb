Namespace PI.TranslationLayer.DataLayer.Tables
    Public Class Language

    End Class
End Namespace
