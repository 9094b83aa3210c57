Namespace TELTATRA.Business
    Public Class PILanguage
        ''' The text of a resource key in a culture; the default text, else the key, where none is stored.
        Public Shared Function GetText(cultureInfo As String, resourceKey As String, defaultText As String) As String
            Dim text = DataHelper.Scalar("SELECT ResourceValue FROM PILanguage WHERE CultureInfo = ? AND ResourceKey = ?", cultureInfo, resourceKey)
            Return If(text, If(String.IsNullOrEmpty(defaultText), resourceKey, defaultText))
        End Function
    End Class
End Namespace
