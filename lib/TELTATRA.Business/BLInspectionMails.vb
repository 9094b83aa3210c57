Imports System.Configuration
Imports System.Net.Configuration
Imports System.Net.Mail

Namespace TELTATRA.Business
    Public Class BLInspectionMails
        Property InspectionMailsId As Long
        Property AgendamentorId As Long
        Property MailTo As String
        Property Subject As String
        Property Body As String
        Property MailSentDate As Date?
        Property MailStatus As String
        Property API_MailStatus As String

        Shared Function Send(x As BLInspectionMails, Optional now As Boolean = True) As Boolean
            If now Then
                Dim message As New MailMessage With {.Subject = x.Subject, .Body = x.Body}
                message.To.Add(x.MailTo)
                Dim config = CType(ConfigurationManager.GetSection("system.net/mailSettings/smtp"), SmtpSection)
                ''' Mono's SmtpClient does not read the delivery method and pickup folder from the configuration.
                Using client As New SmtpClient() With {.DeliveryMethod = config.DeliveryMethod, .PickupDirectoryLocation = config.SpecifiedPickupDirectory.PickupDirectoryLocation}
                    client.Send(message)
                End Using
                x.MailSentDate = Date.Now
            End If
            x.MailStatus = If(now, "Sent", "NotSent")
            Return DataHelper.Save("InspectionMails", x) > 0
        End Function

        Function GetPagingInspectionMailsByAgendamentorId(i As Integer, n As Integer, ByRef c As Integer, f As String, from As Date, until As Date, id As Long, sent As Date, status As String, api As String, p As Integer, o As Long) As List(Of BLInspectionMails)
            Return DataHelper.Page(Of BLInspectionMails)("SELECT m.* FROM InspectionMails m JOIN Schedule ON scheduleId = AgendamentorId WHERE Subject || MailTo LIKE ? AND date(scheduleDate) BETWEEN date(?) AND date(?) AND ? IN (0, AgendamentorId) " &
                "AND date(?) IN ('0001-01-01', date(MailSentDate)) AND ifnull(?, '') IN ('', MailStatus) AND ifnull(?, '') IN ('', API_MailStatus) AND ? IN (0, productId) AND ? IN (0, establishmentId)",
                i, n, c, "InspectionMailsId DESC", DataHelper.Contains(f), from, If(until = Nothing, Date.MaxValue.Date, until), id, sent, status, api, p, o)
        End Function

        Shared Function GetInspectionMailsById(id As Long) As BLInspectionMails
            Return DataHelper.QueryFirst(Of BLInspectionMails)("SELECT * FROM InspectionMails WHERE InspectionMailsId = ?", id)
        End Function
    End Class
End Namespace
