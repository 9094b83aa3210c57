Namespace TELTATRA.Business
    Public Class BLCheckListExecutionResultView
        Inherits BLCheckListExeResult
        Property Description As String
        Property Scale As Integer

        Function GetDQACheckListExecutionReportProcessData(executionId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filter As String) As List(Of BLCheckListExecutionResultView)
            ' Lists each answer of the execution whose configuration Description matches the LIKE
            ' pattern from DataHelper.Contains(filter), ordered by SortOrder and then detail id.
            ' The LEFT JOIN keeps answers with no stored result, leaving the inherited result
            ' fields empty. recordCount is passed ByRef to Page.
            Return DataHelper.Page(Of BLCheckListExecutionResultView)("SELECT r.*, d.ID AS dbDetailsId, Description, Scale FROM ChecklistExecutionDetails d JOIN CheckListConfig c ON c.ID = ID_PI_ChecklistConfiguration LEFT JOIN CheckListExeResult r ON dbDetailsId = d.ID WHERE ID_PI_ChecklistExecution = ? AND Description LIKE ? ORDER BY SortOrder, d.ID", pageIndex, pageSize, recordCount, Nothing, executionId, DataHelper.Contains(filter))
        End Function

        Function GetExecutionResultId(executionId As Long) As Long
            ' Convert.ToInt64 gives 0 if Scalar returns Nothing.
            Return Convert.ToInt64(DataHelper.Scalar("SELECT ID FROM ChecklistExecutionResult WHERE ExecutionId = ?", executionId))
        End Function
    End Class
End Namespace
