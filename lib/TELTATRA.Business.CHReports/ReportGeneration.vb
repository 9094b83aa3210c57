Namespace TELTATRA.Business.CHReports
    ''' Report documents under the FileFolder setting (PDF where asked for, else Word); each returns the file's path, Nothing where its ids find nothing.
    ''' Certificates of inspections: written by BLProcessosInspection, status kept in Schedule.CertificateStatus, history in Certificates.
    Public Class ReportGeneration
        ''' The generated report's execution: its questions and answers (only the negative ones unless isDetailReport).
        Shared Function GenerateDocumentFileForTemplateCheckListExecution(p_ReportGenerationID As Long, MainReport As Boolean, p_strReportType As String, isDetailReport As Boolean, pVersion As String, pGeneratePDF As Boolean, pFormatType As Integer, pVersionDetails As String) As String
            ' GetGerarRelatorio returns a list and only its first row is used. An empty list means
            ' no report, so Nothing is returned and no file is written.
            Dim report = BLGerarRelatorio.GetGerarRelatorio(p_ReportGenerationID).FirstOrDefault()
            If report Is Nothing Then Return Nothing
            ' Each answer row joins its answer option a and, through a.ParentId, its question q.
            ' The LEFT JOIN keeps options without a parent, giving them an empty Question. When
            ' isDetailReport is set, (? OR NOT a.IsPositive) is true for every row; otherwise only
            ' options not marked positive remain. Rows follow the question's SortOrder, then the
            ' answer's. The file is named from the report id and titled with its number and
            ' pVersion.
            Return PI.Business.BLReport.WriteReport("Relatorio" & p_ReportGenerationID, "Relatorio " & report.ReportNumber & " " & pVersion, DataHelper.Table("SELECT q.Description AS Question, a.Description AS Answer, d.Observations, d.NonConfirmation, d.CorrectiveAction FROM ChecklistExecutionDetails d " &
                "JOIN CheckListConfig a ON a.ID = d.ID_PI_ChecklistConfiguration LEFT JOIN CheckListConfig q ON q.ID = a.ParentId WHERE d.ID_PI_ChecklistExecution = ? AND (? OR NOT a.IsPositive) ORDER BY q.SortOrder, a.SortOrder, d.ID", report.CheckListExecutionId, isDetailReport), If(pGeneratePDF, "PDF", "DOCX"))
        End Function

        ''' The inspection's ad hoc executions with their status.
        Shared Function GenerateAdhocReport(AgendamentorId As Long, TemplateId As Long, TemplateVersionId As Long, UserId As Long, pGeneratePDF As Boolean) As String
            ' Scalar gives Nothing where no Schedule row has the id. SQLite's || turns a numeric
            ' id into text, so inspection 42 without a scheduleCode is titled 'Ad hoc 42'.
            Dim title = DataHelper.Scalar("SELECT 'Ad hoc ' || ifnull(scheduleCode, scheduleId) FROM Schedule WHERE scheduleId = ?", AgendamentorId)
            If title Is Nothing Then Return Nothing
            ' Executions come in id order; the LEFT JOIN leaves Status empty where the status row
            ' is missing.
            Return PI.Business.BLReport.WriteReport("AdHoc" & AgendamentorId, title, DataHelper.Table("SELECT x.dbDescription AS Description, s.Description AS Status, x.dbCreatedDate AS Created FROM AdHocExecution x LEFT JOIN AdHocStatus s ON s.AdHocStatusId = x.dbID_PI_AdHocStatus " &
                "WHERE x.dbID_CH_tblAgendamentor = ? ORDER BY x.dbID", AgendamentorId), If(pGeneratePDF, "PDF", "DOCX"))
        End Function

        ''' The execution's certificate, for its inspection's technician unless loginUserId is given.
        Function SPFTCertificate(executionId As Long, ByRef filePath As String, ByRef messageKey As String, Optional loginUserId As Integer? = Nothing) As Boolean
            ' Finds the inspection through the execution's ID_CH_tblAgendamentor. Only scheduleId
            ' and inspectorId are read into the BLAgendamentor.
            Dim inspection = DataHelper.QueryFirst(Of BLAgendamentor)("SELECT s.scheduleId, s.inspectorId FROM Schedule s JOIN ChecklistExecution e ON e.ID_CH_tblAgendamentor = s.scheduleId WHERE e.ID = ?", executionId)
            ' A missing execution and a failed generation both end with RecordNotFound.
            ' If(loginUserId, ...) passes the login user where one is given, else the inspection's
            ' technician. GenerateSPFTCertificate fills filePath.
            If inspection Is Nothing OrElse Not New BLProcessosInspection().GenerateSPFTCertificate(inspection.scheduleId, executionId, If(loginUserId, inspection.inspectorId), filePath) Then messageKey = "RecordNotFound" : Return False
            ' IS NOT also matches a NULL status, so every inspection moves to Generated except one
            ' already Approved. An approved certificate therefore keeps its approval when it is
            ' produced again.
            DataHelper.Execute("UPDATE Schedule SET CertificateStatus = 'Generated' WHERE scheduleId = ? AND CertificateStatus IS NOT 'Approved'", inspection.scheduleId)
            messageKey = "CertificateGeneratedSuccessfully"
            Return True
        End Function

        ''' The certificate of each inspection's latest execution; filePath gets their files, joined by ';'. False where one has no execution.
        Function SPFTCertificates(lstCertificates As List(Of BLCertificateGeneration), ByRef filePath As String, ByRef strMessage As String, Optional loginUserId As Integer? = Nothing) As Boolean
            Dim files As New List(Of String)
            For Each certificate In lstCertificates
                Dim file As String = Nothing
                ' Stops at the first failure, leaving filePath untouched, and strMessage then
                ' holds that call's key. An inspection without an execution gets id 0 from
                ' LatestExecution.
                If SPFTCertificate(LatestExecution(certificate.ScheduleId), file, strMessage, loginUserId) Then files.Add(file) Else Return False
            Next
            ' Files 'a.pdf' and 'b.pdf' give 'a.pdf;b.pdf'. An empty list gives an empty string
            ' and True.
            filePath = String.Join(";", files)
            Return True
        End Function

        ''' <summary>
        ''' The inspection's highest execution id counts as its latest. If(..., 0) turns a Nothing
        ''' result into 0.
        ''' </summary>
        Friend Shared Function LatestExecution(scheduleId As Long) As Long
            Return Convert.ToInt64(If(DataHelper.Scalar("SELECT max(ID) FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = ?", scheduleId), 0))
        End Function

        ''' Approves a generated certificate; with isEnabledSignature the employee must have a signature.
        Function SPFTCertificateApprove(scheduleId As Long, employeeId As Integer, ByRef messageKey As String, isEnabledSignature As Boolean) As Boolean
            ' With signatures enabled, the approver's Users row must hold a non-empty
            ' SignatureImage. An unknown user gives Nothing, which fails the same way.
            If isEnabledSignature AndAlso String.IsNullOrEmpty(DataHelper.Scalar("SELECT SignatureImage FROM Users WHERE UserId = ?", employeeId)) Then messageKey = "SignatureNotFound" : Return False
            ' Only a Generated certificate can become Approved. AndAlso writes the history entry
            ' only after the update changed a row, so the result is True only when both succeed.
            SPFTCertificateApprove = DataHelper.Execute("UPDATE Schedule SET CertificateStatus = 'Approved', ApprovedDate = ?, UpdatedBy = ? WHERE scheduleId = ? AND CertificateStatus = 'Generated'", BaseBusiness.GetCurrentDateTime(), employeeId, scheduleId) > 0 AndAlso BLCertificates.AddHistory(scheduleId, employeeId, "Approved")
            ' Any False result, including a failed history entry, reports CertificateNotGenerated.
            messageKey = If(SPFTCertificateApprove, "CertificateApprovedSuccessfully", "CertificateNotGenerated")
        End Function

        Function IsExecutionApproved(ExecutionId As Integer) As Boolean
            ' True only when the execution's inspection has an approved certificate; an unknown
            ' execution gives False.
            Return DataHelper.Scalar("SELECT 1 FROM Schedule JOIN ChecklistExecution e ON e.ID_CH_tblAgendamentor = scheduleId WHERE e.ID = ? AND CertificateStatus = 'Approved'", ExecutionId) IsNot Nothing
        End Function
    End Class
End Namespace
