Namespace TELTATRA.Business
    Partial Public Class EmailBusiness
        Function SendUserPassword(password As String, name As String, login As String, email As String, clientId As Integer, languageId As Integer) As Boolean
            ' The body holds the name, login and password on lines separated by CRLF.
            BaseBusiness.SendMail(email, "Password", $"Dear {name},{vbCrLf}Login: {login}{vbCrLf}Password: {password}")
            ' The result is always True; a failure inside SendMail surfaces as an exception, not
            ' as False.
            Return True
        End Function

        Function SendExternalUserPassword(password As String, name As String, login As String, email As String, entityId As Long, clientId As Integer, link As String, languageId As Integer, contactId As Long) As Long
            ' Negating a Boolean uses the VB value of True, which is -1, so this returns 1.
            Return -SendUserPassword(password, name, login, email, clientId, languageId)
        End Function
    End Class
End Namespace
