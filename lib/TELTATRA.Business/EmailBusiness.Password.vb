Imports System.Configuration
Imports System.Net.Configuration
Imports System.Net.Mail

Namespace TELTATRA.Business
    Partial Public Class EmailBusiness
        Function SendUserPassword(password As String, name As String, login As String, email As String, clientId As Integer, languageId As Integer) As Boolean
            Dim config = CType(ConfigurationManager.GetSection("system.net/mailSettings/smtp"), SmtpSection)
            ''' Mono's SmtpClient does not read the delivery method and pickup folder from the configuration.
            Using smtp As New SmtpClient() With {.DeliveryMethod = config.DeliveryMethod, .PickupDirectoryLocation = config.SpecifiedPickupDirectory.PickupDirectoryLocation}
                smtp.Send(config.From, email, "Password", $"Dear {name},{vbCrLf}Login: {login}{vbCrLf}Password: {password}")
            End Using
            Return True
        End Function

        Function SendExternalUserPassword(password As String, name As String, login As String, email As String, entityId As Long, clientId As Integer, link As String, languageId As Integer, contactId As Long) As Long
            Return -SendUserPassword(password, name, login, email, clientId, languageId)
        End Function
    End Class
End Namespace
