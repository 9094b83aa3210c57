Namespace PI.TranslationLayer.DataLayer.Tables
    Public Class Language
        Property languageId As Long
        Property languageName As String
        Property CultureInfo As String
    End Class
End Namespace
