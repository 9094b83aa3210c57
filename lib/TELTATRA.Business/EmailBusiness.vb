Namespace TELTATRA.Business
    Partial Public Class EmailBusiness
        ''' The address an inspection's mails come from: its technician's.
        Function GetFromEmailId(scheduleId As String) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT Email FROM Users JOIN Schedule ON inspectorId = UserId WHERE scheduleId = ?", scheduleId))
        End Function

        Function ResendInspectionMail(inspectionMail As BLInspectionMails) As Boolean
            inspectionMail = BLInspectionMails.GetInspectionMailsById(inspectionMail.InspectionMailsId)
            Return inspectionMail IsNot Nothing AndAlso BLInspectionMails.Send(inspectionMail)
        End Function

        ''' To: the e-mails of the contacts of that type and parent (only the main ones when toMainContactsOnly); CC: the other contacts when copyOtherContacts, and the execution's inspector when copyInspector. Addresses are ";"-separated.
        Sub GetEntity_ContactEmail(entityId As Integer, executionId As Integer, ByRef toEmail As String, ByRef ccEmail As String, type As String, toMainContactsOnly As Boolean, copyOtherContacts As Boolean, copyInspector As Boolean)
            Dim contacts = DataHelper.Query(Of PI.Entity.Contacts)("SELECT * FROM Contacts WHERE dbParentId = ? AND dbType = ? AND ifnull(dbEmail, '') <> '' ORDER BY dbID", entityId, type)
            toEmail = String.Join(";", contacts.Where(Function(contact) contact.dbIsMainContact OrElse Not toMainContactsOnly).Select(Function(contact) contact.dbEmail))
            Dim copies = contacts.Where(Function(contact) copyOtherContacts AndAlso toMainContactsOnly AndAlso Not contact.dbIsMainContact).Select(Function(contact) contact.dbEmail).ToList()
            If copyInspector Then copies.Add(Convert.ToString(DataHelper.Scalar("SELECT u.Email FROM ChecklistExecution x JOIN Schedule s ON s.scheduleId = x.ID_CH_tblAgendamentor JOIN Users u ON u.UserId = s.inspectorId WHERE x.ID = ?", executionId)))
            ccEmail = String.Join(";", copies.Where(Function(address) Not String.IsNullOrEmpty(address)))
        End Sub

        ''' Mails each inspection's certificate (attached) to its object's e-mail, else its project's; True where all went.
        Function SendCertificateEmail(lstCertificate As List(Of BLCertificateGeneration), Optional Client_Id As Integer = 0, Optional languageId As Integer = 0) As Boolean
            SendCertificateEmail = True
            For Each certificate In lstCertificate
                Dim executionId = CHReports.ReportGeneration.LatestExecution(certificate.ScheduleId)
                Dim mailTo = New BLCertificateGeneration().GetRecipentEmailId(executionId)
                Dim file = ""
                If String.IsNullOrEmpty(mailTo) OrElse Not New CHReports.ReportGeneration().SPFTCertificate(executionId, file, "") Then SendCertificateEmail = False : Continue For
                BaseBusiness.SendMail(mailTo, "Certificate " & If(certificate.ScheduleCode, certificate.ScheduleId.ToString()), "Please find the inspection's certificate attached.", Nothing, Nothing, file)
                DataHelper.Execute("UPDATE Schedule SET LastMailedDate = ? WHERE scheduleId = ?", BaseBusiness.GetCurrentDateTime(), certificate.ScheduleId)
            Next
        End Function

        ''' The mail as given: 1 sent, 0 where it has no recipient.
        Function SendContractDetailMail(loMail As EmailDataSource) As Long
            If String.IsNullOrEmpty(loMail.MailTo) Then Return 0
            BaseBusiness.SendMail(loMail.MailTo, loMail.Subject, loMail.Body, loMail.MailFrom)
            Return 1
        End Function
    End Class
End Namespace
