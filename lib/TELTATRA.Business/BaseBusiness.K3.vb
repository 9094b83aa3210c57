Namespace TELTATRA.Business
    Partial Public Class BaseBusiness
        ''' The key's text in the database (PILanguage), else the default given.
        Public Shared Function GetDBString(resourceKey As String, defaultValue As String) As String
            Return If(DataHelper.Scalar("SELECT ResourceValue FROM PILanguage WHERE ResourceKey = ?", resourceKey), defaultValue)
        End Function
    End Class
End Namespace
