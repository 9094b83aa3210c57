Namespace PI.TranslationLayer.DataLayer.Tables
    Public Class Vertical

    End Class
End Namespace
