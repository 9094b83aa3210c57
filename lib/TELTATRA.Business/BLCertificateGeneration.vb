Namespace TELTATRA.Business
    ''' <summary>
    ''' Serves as the row shape of the certificate list, filled from ScheduleView and joined names.
    ''' It also approves, shares, generates, mails and prints certificates.
    ''' </summary>
    Public Class BLCertificateGeneration
        ''' <summary>
        ''' The brackets let the keyword Object be used as a member name.
        ''' </summary>
        Public Enum EntityTypes
            [Object]
        End Enum

        Property ScheduleId As Long
        Property ScheduleCode As String
        Property ScheduleDate As Date?
        Property EstablishmentName As String
        Property RequerentName As String
        Property CertificateStatus As String
        Property InspectionResult As String

        ''' Completed inspections with their certificates; each filter given (not empty, 0, False or Nothing) narrows them.
        Function GetCertificateGenerationList(technicianId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, inspectionFromDate As Date, inspectionToDate As Date, status As String, result As String, mailed As Boolean, printed As Boolean, selectStatus As String, productId As Integer,
                                              name As String, address As String, approved As Date?, lastMailed As Date?, lastPrinted As Date?, delegationAddressId As Integer, paperOrEmail As String, share As Short) As List(Of BLCertificateGeneration)
            ' A blank filter switches itself off in the SQL. Numbers use ? IN (0, col), and
            ' strings use ifnull(?, '') IN ('', col), so Nothing counts as empty. A flag uses (col
            ' NOT NULL OR NOT ?), where True requires the date. A date uses date(ifnull(?, col))
            ' IS date(col): Nothing compares the column with itself, and IS holds even for NULL.
            ' For example, mailed False and printed True keep only rows with a LastPrintedDate.
            ' delegationAddressId is bound twice for the OfBranch fragment, and Nothing leaves
            ' sorting to Page.
            Return DataHelper.Page(Of BLCertificateGeneration)("SELECT v.*, establishmentName, entityName AS RequerentName FROM ScheduleView v LEFT JOIN Establishment o USING (establishmentId) LEFT JOIN Entity e ON e.entityId = v.entityId WHERE status = 'Completed' AND ? IN (0, inspectorId) " &
                "AND ifnull(scheduleCode, '') || ifnull(establishmentName, '') LIKE ? AND date(scheduleDate) BETWEEN date(?) AND date(?) AND ifnull(?, '') IN ('', CertificateStatus) AND ifnull(?, '') IN ('', InspectionResult) AND (LastMailedDate NOT NULL OR NOT ?) " &
                "AND (LastPrintedDate NOT NULL OR NOT ?) AND ? IN (0, productId) AND ifnull(entityName, '') LIKE ? AND ifnull(o.address, '') LIKE ? AND date(ifnull(?, ApprovedDate)) IS date(ApprovedDate) AND date(ifnull(?, LastMailedDate)) IS date(LastMailedDate) " &
                "AND date(ifnull(?, LastPrintedDate)) IS date(LastPrintedDate) AND ifnull(?, '') IN ('', PaperOrEmail) AND (IsAllowToShareCertificate OR NOT ?) AND " & BLScheduleStatistics.OfBranch, pageIndex, pageSize, recordCount, Nothing,
                technicianId, DataHelper.Contains(filterCondition), inspectionFromDate, inspectionToDate, status, result, mailed, printed, productId, DataHelper.Contains(name), DataHelper.Contains(address), approved, lastMailed, lastPrinted, paperOrEmail, share, delegationAddressId, delegationAddressId)
        End Function

        ''' certificateStatus 0: any.
        Function GetChecklistExecutionList(technicianId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, inspectionFromDate As Date, inspectionToDate As Date, certificateStatus As Integer, inspectionResult As String, sentEmailStatus As Boolean,
                                           printedStatus As Boolean, selectStatus As String, productId As Integer, requerentNameFilter As String, addressFilter As String, approvedDateFilter As Date?, lastMailedDateFilter As Date?, lastPrintedDateFilter As Date?, delegationAddressId As Integer, entityTypes As EntityTypes) As List(Of BLCertificateGeneration)
            ' certificateStatus & "" turns 3 into "3" to compare as text, while 0 becomes "" and
            ' turns the filter off. paperOrEmail "" and share 0 switch those filters off.
            Return GetCertificateGenerationList(technicianId, pageIndex, pageSize, recordCount, filterContition, inspectionFromDate, inspectionToDate, If(certificateStatus = 0, "", certificateStatus & ""), inspectionResult, sentEmailStatus, printedStatus, selectStatus, productId,
                                                requerentNameFilter, addressFilter, approvedDateFilter, lastMailedDateFilter, lastPrintedDateFilter, delegationAddressId, "", 0)
        End Function

        ''' <summary>
        ''' Joins an execution to its inspection, where ID_CH_tblAgendamentor holds the scheduleId,
        ''' then to the inspected object and that object's entity. Callers prepend their SELECT
        ''' list, and the execution id binds to x.ID.
        ''' </summary>
        Private Const OfExecution = " FROM Schedule JOIN ChecklistExecution x ON x.ID_CH_tblAgendamentor = scheduleId JOIN Establishment o USING (establishmentId) LEFT JOIN Entity e ON e.entityId = o.entityId WHERE x.ID = ?"

        ''' The object's e-mail, else its project's.
        Function GetRecipentEmailId(checkListExecutionId As Long) As String
            ' nullif turns an empty object e-mail into NULL, so coalesce falls back to the
            ' entity's e-mail.
            Return DataHelper.Scalar("SELECT coalesce(nullif(o.email, ''), e.email)" & OfExecution, checkListExecutionId)
        End Function

        Function CertificateShareToCustomer(loginUserId As Integer, executionId As Long, isAllowToShareCertificate As Boolean) As Boolean
            ' For an unknown execution no scheduleId is found. WHERE scheduleId = NULL then
            ' matches no row, and the method returns False without writing history.
            Dim scheduleId = DataHelper.Scalar("SELECT scheduleId" & OfExecution, executionId)
            ' AndAlso writes the Shared or Unshared history row only after the update has changed
            ' a row.
            Return DataHelper.Execute("UPDATE Schedule SET IsAllowToShareCertificate = ?, UpdatedBy = ? WHERE scheduleId = ?", isAllowToShareCertificate, loginUserId, scheduleId) > 0 AndAlso BLCertificates.AddHistory(scheduleId, loginUserId, If(isAllowToShareCertificate, "Shared", "Unshared"))
        End Function

        ''' Approves each certificate with its inspection's technician's signature; signatureFailedCertificates gets the codes of those not approved. Returns the count approved.
        Function CertificateSignatureApprove(lstCertificate As List(Of BLCertificateGeneration), ByRef messageKey As String, ByRef signatureFailedCertificates As String, isEnabledSignature As Boolean) As Long
            ' Failures are gathered by schedule code, falling back to the id text where the code
            ' is Nothing. For example, they are joined as "SC1,42".
            Dim failed As New List(Of String)
            For Each certificate In lstCertificate
                ' A missing inspection or inspector gives technicianId 0. messageKey is passed to
                ' every call, so it holds whatever the last call left in it.
                Dim technicianId = CInt(If(DataHelper.Scalar("SELECT inspectorId FROM Schedule WHERE scheduleId = ?", certificate.ScheduleId), 0))
                ' += adds to the function's implicit return value, which starts at 0.
                If New CHReports.ReportGeneration().SPFTCertificateApprove(certificate.ScheduleId, technicianId, messageKey, isEnabledSignature) Then CertificateSignatureApprove += 1 Else failed.Add(If(certificate.ScheduleCode, certificate.ScheduleId.ToString()))
            Next
            signatureFailedCertificates = String.Join(",", failed)
        End Function

        ''' Approves each certificate as the user; True where all are.
        Function CertificateSignatureApprovedBatch(loginUserId As Integer, lstCertificate As List(Of BLCertificateGeneration), isEnabledSignature As Boolean, ByRef messageKey As String) As Boolean
            ' Starts as True, so an empty list returns True.
            CertificateSignatureApprovedBatch = True
            For Each certificate In lstCertificate
                ' Non-short-circuit And still runs the approve call for each certificate after an
                ' earlier failure. Once any approval fails, the result stays False.
                CertificateSignatureApprovedBatch = New CHReports.ReportGeneration().SPFTCertificateApprove(certificate.ScheduleId, loginUserId, messageKey, isEnabledSignature) And CertificateSignatureApprovedBatch
            Next
        End Function

        Function CertificateGenerationBatch(loginUserId As Integer, lstCertificates As List(Of BLCertificateGeneration), ByRef strMessage As String) As Boolean
            Return New CHReports.ReportGeneration().SPFTCertificates(lstCertificates, "", strMessage, loginUserId)
        End Function

        ''' Mails the product's inspections' certificates, or gives one file to print them; stamps LastMailedDate or LastPrintedDate. Returns the file, or the message.
        Function CertificatePrintOrEmailByJobProcess(userID As Integer, productId As Integer, scheduleIDs() As String, isEmail As Boolean, printWithDuplicate As Boolean) As String
            ' Each id is parsed with CLng, so a non-numeric entry throws before any query. The ids
            ' reach SQL as a JSON array read by json_each; for example, {"5","9"} becomes "[5,9]".
            ' productId 0 keeps all of them.
            Dim certificates = DataHelper.Query(Of BLCertificateGeneration)("SELECT scheduleId, scheduleCode FROM Schedule WHERE scheduleId IN (SELECT value FROM json_each(?)) AND ? IN (0, productId)", "[" & String.Join(",", scheduleIDs.Select(Function(id) CLng(id))) & "]", productId)
            ' The mail path returns here, before the print stamp below.
            If isEmail Then Return If(New EmailBusiness().SendCertificateEmail(certificates), "MailSentSuccessfully", "MailNotSent")
            ' Only the schedules that passed the product filter are stamped, and this happens
            ' before the files are generated.
            DataHelper.Execute("UPDATE Schedule SET LastPrintedDate = ?, UpdatedBy = ? WHERE scheduleId IN (SELECT value FROM json_each(?))", BaseBusiness.GetCurrentDateTime(), userID, "[" & String.Join(",", certificates.Select(Function(certificate) certificate.ScheduleId)) & "]")
            Dim files = ""
            Dim message = ""
            ' SPFTCertificates fills files with ';'-separated paths, which are handed to
            ' CertificatePrintingDownload. When generation fails, its message is returned instead.
            Return If(New CHReports.ReportGeneration().SPFTCertificates(certificates, files, message, userID), New SPFTReportGeneration().CertificatePrintingDownload(files.Split(";"c), printWithDuplicate), message)
        End Function
    End Class
End Namespace
