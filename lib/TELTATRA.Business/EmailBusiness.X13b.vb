Namespace TELTATRA.Business
    Partial Public Class EmailBusiness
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
    End Class
End Namespace
