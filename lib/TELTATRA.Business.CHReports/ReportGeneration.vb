Namespace TELTATRA.Business.CHReports
    ''' Report documents under the FileFolder setting (PDF where asked for, else Word); each returns the file's path, Nothing where its ids find nothing.
    Public Class ReportGeneration
        ''' The generated report's execution: its questions and answers (only the negative ones unless isDetailReport).
        Shared Function GenerateDocumentFileForTemplateCheckListExecution(p_ReportGenerationID As Long, MainReport As Boolean, p_strReportType As String, isDetailReport As Boolean, pVersion As String, pGeneratePDF As Boolean, pFormatType As Integer, pVersionDetails As String) As String
            Dim report = BLGerarRelatorio.GetGerarRelatorio(p_ReportGenerationID).FirstOrDefault()
            If report Is Nothing Then Return Nothing
            Return PI.Business.BLReport.WriteReport("Relatorio" & p_ReportGenerationID, "Relatorio " & report.ReportNumber & " " & pVersion, DataHelper.Table("SELECT q.Description AS Question, a.Description AS Answer, d.Observations, d.NonConfirmation, d.CorrectiveAction FROM ChecklistExecutionDetails d " &
                "JOIN CheckListConfig a ON a.ID = d.ID_PI_ChecklistConfiguration LEFT JOIN CheckListConfig q ON q.ID = a.ParentId WHERE d.ID_PI_ChecklistExecution = ? AND (? OR NOT a.IsPositive) ORDER BY q.SortOrder, a.SortOrder, d.ID", report.CheckListExecutionId, isDetailReport), If(pGeneratePDF, "PDF", "DOCX"))
        End Function

        ''' The inspection's ad hoc executions with their status.
        Shared Function GenerateAdhocReport(AgendamentorId As Long, TemplateId As Long, TemplateVersionId As Long, UserId As Long, pGeneratePDF As Boolean) As String
            Dim title = DataHelper.Scalar("SELECT 'Ad hoc ' || ifnull(scheduleCode, scheduleId) FROM Schedule WHERE scheduleId = ?", AgendamentorId)
            If title Is Nothing Then Return Nothing
            Return PI.Business.BLReport.WriteReport("AdHoc" & AgendamentorId, title, DataHelper.Table("SELECT x.dbDescription AS Description, s.Description AS Status, x.dbCreatedDate AS Created FROM AdHocExecution x LEFT JOIN AdHocStatus s ON s.AdHocStatusId = x.dbID_PI_AdHocStatus " &
                "WHERE x.dbID_CH_tblAgendamentor = ? ORDER BY x.dbID", AgendamentorId), If(pGeneratePDF, "PDF", "DOCX"))
        End Function
    End Class
End Namespace
