Namespace TELTATRA.Business
    Partial Public Class BLCertificateGeneration
        ''' Approves each certificate with its inspection's technician's signature; signatureFailedCertificates gets the codes of those not approved. Returns the count approved.
        Function CertificateSignatureApprove(lstCertificate As List(Of BLCertificateGeneration), ByRef messageKey As String, ByRef signatureFailedCertificates As String, isEnabledSignature As Boolean) As Long
            Dim failed As New List(Of String)
            For Each certificate In lstCertificate
                Dim technicianId = CInt(If(DataHelper.Scalar("SELECT inspectorId FROM Schedule WHERE scheduleId = ?", certificate.ScheduleId), 0))
                If New CHReports.ReportGeneration().SPFTCertificateApprove(certificate.ScheduleId, technicianId, messageKey, isEnabledSignature) Then CertificateSignatureApprove += 1 Else failed.Add(If(certificate.ScheduleCode, certificate.ScheduleId.ToString()))
            Next
            signatureFailedCertificates = String.Join(",", failed)
        End Function

        ''' Approves each certificate as the user; True where all are.
        Function CertificateSignatureApprovedBatch(loginUserId As Integer, lstCertificate As List(Of BLCertificateGeneration), isEnabledSignature As Boolean, ByRef messageKey As String) As Boolean
            CertificateSignatureApprovedBatch = True
            For Each certificate In lstCertificate
                CertificateSignatureApprovedBatch = New CHReports.ReportGeneration().SPFTCertificateApprove(certificate.ScheduleId, loginUserId, messageKey, isEnabledSignature) And CertificateSignatureApprovedBatch
            Next
        End Function

        Function CertificateGenerationBatch(loginUserId As Integer, lstCertificates As List(Of BLCertificateGeneration), ByRef strMessage As String) As Boolean
            Return New CHReports.ReportGeneration().SPFTCertificates(lstCertificates, "", strMessage, loginUserId)
        End Function

        ''' Mails the product's inspections' certificates, or gives one file to print them; stamps LastMailedDate or LastPrintedDate. Returns the file, or the message.
        Function CertificatePrintOrEmailByJobProcess(userID As Integer, productId As Integer, scheduleIDs() As String, isEmail As Boolean, printWithDuplicate As Boolean) As String
            Dim certificates = DataHelper.Query(Of BLCertificateGeneration)("SELECT scheduleId, scheduleCode FROM Schedule WHERE scheduleId IN (SELECT value FROM json_each(?)) AND ? IN (0, productId)", "[" & String.Join(",", scheduleIDs.Select(Function(id) CLng(id))) & "]", productId)
            If isEmail Then Return If(New EmailBusiness().SendCertificateEmail(certificates), "MailSentSuccessfully", "MailNotSent")
            DataHelper.Execute("UPDATE Schedule SET LastPrintedDate = ?, UpdatedBy = ? WHERE scheduleId IN (SELECT value FROM json_each(?))", BaseBusiness.GetCurrentDateTime(), userID, "[" & String.Join(",", certificates.Select(Function(certificate) certificate.ScheduleId)) & "]")
            Dim files = ""
            Dim message = ""
            Return If(New CHReports.ReportGeneration().SPFTCertificates(certificates, files, message, userID), New SPFTReportGeneration().CertificatePrintingDownload(files.Split(";"c), printWithDuplicate), message)
        End Function
    End Class
End Namespace
