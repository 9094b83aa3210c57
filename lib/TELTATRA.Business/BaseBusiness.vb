Imports System.Configuration
Imports System.Net.Configuration
Imports System.Net.Mail

Namespace TELTATRA.Business
    Public Class BaseBusiness
        ''' The product modules a client can have enabled (table Modules, key ModulesId).
        Public Enum ProductType
            Inspection = 1
            Audit = 2
        End Enum

        Public Enum Modules
            TaskManager = 1
            TaskManagement = 2
        End Enum

        Public Shared Function GetCurrentDateTime(Optional value As DateTime? = Nothing, Optional offsetMinutes As Integer = 0) As DateTime
            Return If(value.HasValue AndAlso value.Value <> DateTime.MinValue, value.Value, DateTime.Now).AddMinutes(offsetMinutes)
        End Function

        ''' An appSettings value, with |DataDirectory| standing for the application's data folder.
        Public Shared Function GetSetting(name As String) As String
            Return ConfigurationManager.AppSettings(name).Replace("|DataDirectory|", Convert.ToString(AppDomain.CurrentDomain.GetData("DataDirectory")))
        End Function

        ''' Sends the mail as system.net/mailSettings say: Mono's SmtpClient does not read their delivery method and pickup folder itself.
        Public Shared Sub SendMail(mailTo As String, subject As String, body As String, Optional mailFrom As String = Nothing, Optional mailCC As String = Nothing, Optional attachmentPath As String = Nothing)
            Dim config = CType(ConfigurationManager.GetSection("system.net/mailSettings/smtp"), SmtpSection)
            Using client As New SmtpClient() With {.DeliveryMethod = config.DeliveryMethod, .PickupDirectoryLocation = config.SpecifiedPickupDirectory.PickupDirectoryLocation},
                  message As New MailMessage(If(String.IsNullOrEmpty(mailFrom), config.From, mailFrom), mailTo, subject, body)
                If Not String.IsNullOrEmpty(mailCC) Then message.CC.Add(mailCC)
                If attachmentPath IsNot Nothing Then message.Attachments.Add(New Attachment(New MemoryStream(File.ReadAllBytes(attachmentPath)), Path.GetFileName(attachmentPath)))
                client.Send(message)
            End Using
        End Sub

        Public Shared Function IsEnabledModule(clientId As Long, moduleCode As Modules) As Boolean
            Return DataHelper.Scalar("SELECT 1 FROM Modules WHERE ClientId = ? AND ModuleCode = ?", clientId, CInt(moduleCode)) IsNot Nothing
        End Function

        ''' The key's text in the database (PILanguage), else the default given.
        Public Shared Function GetDBString(resourceKey As String, defaultValue As String) As String
            Return If(DataHelper.Scalar("SELECT ResourceValue FROM PILanguage WHERE ResourceKey = ?", resourceKey), defaultValue)
        End Function
    End Class
End Namespace
