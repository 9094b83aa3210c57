Namespace TELTATRA.Business
    ''' The report templates of an inspection's product (of its client or any) noted on an answer (table ExecReportTemplate).
    Public Class BLExecReportTemplate
        ''' Notes each such template not noted yet on the answer to the question; returns the rows added.
        Function SaveReportExecutionDetials(checklistConfigurationId As Long, executionDetailsId As Long, userId As Integer) As Integer
            Return DataHelper.Execute("INSERT INTO ExecReportTemplate (ExecutionDetailsId, ReportTemplateId, UserId, CreatedDate) SELECT d.ID, t.ID, ?, ? FROM ChecklistExecutionDetails d JOIN ChecklistExecution e ON e.ID = d.ID_PI_ChecklistExecution " &
                "JOIN Schedule s ON s.scheduleId = e.ID_CH_tblAgendamentor JOIN ReportTemplate t ON t.ProductId = s.productId AND ifnull(t.ClientId, s.clientId) = s.clientId WHERE d.ID = ? AND d.ID_PI_ChecklistConfiguration = ? " &
                "AND t.ID NOT IN (SELECT ReportTemplateId FROM ExecReportTemplate WHERE ExecutionDetailsId = d.ID)", userId, BaseBusiness.GetCurrentDateTime(), executionDetailsId, checklistConfigurationId)
        End Function

        ''' Removes the templates and documents noted on the answer; returns the rows removed.
        Function DeleteReportAndDocumentDetails(executionDetailsId As Long) As Integer
            Return DataHelper.Execute("DELETE FROM ExecReportTemplate WHERE ExecutionDetailsId = ?", executionDetailsId) + DataHelper.Execute("DELETE FROM ExecDocumentPresent WHERE ExecutionDetailsId = ?", executionDetailsId)
        End Function
    End Class
End Namespace
