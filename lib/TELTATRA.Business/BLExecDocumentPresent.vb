Namespace TELTATRA.Business
    ''' The documents of an inspection's product (of its client or any) noted on an answer (table ExecDocumentPresent).
    Public Class BLExecDocumentPresent
        ''' Notes each such document not noted yet on the answer to the question; returns the rows added.
        Function SaveDocumentExecutionDetials(checklistConfigurationId As Long, executionDetailsId As Long, userId As Integer) As Integer
            Return DataHelper.Execute("INSERT INTO ExecDocumentPresent (ExecutionDetailsId, DocumentsId, UserId, CreatedDate) SELECT d.ID, m.DocumentsId, ?, ? FROM ChecklistExecutionDetails d JOIN ChecklistExecution e ON e.ID = d.ID_PI_ChecklistExecution " &
                "JOIN Schedule s ON s.scheduleId = e.ID_CH_tblAgendamentor JOIN Documents m ON m.ProductId = s.productId AND ifnull(m.ClientId, s.clientId) = s.clientId WHERE d.ID = ? AND d.ID_PI_ChecklistConfiguration = ? " &
                "AND m.DocumentsId NOT IN (SELECT DocumentsId FROM ExecDocumentPresent WHERE ExecutionDetailsId = d.ID)", userId, BaseBusiness.GetCurrentDateTime(), executionDetailsId, checklistConfigurationId)
        End Function
    End Class
End Namespace
