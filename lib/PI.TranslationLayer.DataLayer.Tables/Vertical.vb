Namespace PI.TranslationLayer.DataLayer.Tables
    Public Class Vertical
        Property verticalId As Long
        Property verticalName As String
    End Class
End Namespace
