Namespace TELTATRA.Business
    Public Class BLChecklistExecutionResult
        Property ID As Long
        Property ExecutionId As Long
        Property ExecutedQuestionCount As Integer
        Property TotalScore As Decimal
        Property Observation As String

        Function GetChecklistExecutionResult(id As Long) As List(Of BLChecklistExecutionResult)
            Return DataHelper.Query(Of BLChecklistExecutionResult)("SELECT * FROM ChecklistExecutionResult WHERE ExecutionId = ?", id)
        End Function

        Function InsertChecklistExecutionResult(item As BLChecklistExecutionResult) As Long
            If DataHelper.Scalar("SELECT 1 FROM ChecklistExecution WHERE ID = ? AND ID NOT IN (SELECT ExecutionId FROM ChecklistExecutionResult)", item.ExecutionId) Is Nothing Then Return 0
            Return DataHelper.Insert("ChecklistExecutionResult", item)
        End Function

        Function UpdateChecklistExecutionResult(item As BLChecklistExecutionResult) As Long
            Return If(DataHelper.Update("ChecklistExecutionResult", item) = 0, 0, item.ID)
        End Function

        Function DeleteChecklistExecutionResult(id As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM ChecklistExecutionResult WHERE ExecutionId = ?", id) > 0
        End Function

        ''' Stores the questions answered and their Scale's sum in the execution's result.
        Function ReCalculateChecklistValues(id As Long) As BLChecklistExecutionResult
            Dim r = DataHelper.QueryFirst(Of BLChecklistExecutionResult)("SELECT r.*, e.ID AS ExecutionId, count(DISTINCT ID_PI_ChecklistConfiguration) AS ExecutedQuestionCount, total(Scale) AS TotalScore FROM ChecklistExecution e LEFT JOIN ChecklistExecutionResult r ON r.ExecutionId = e.ID LEFT JOIN ChecklistExecutionDetails ON ID_PI_ChecklistExecution = e.ID WHERE e.ID = ? GROUP BY e.ID", id)
            If r IsNot Nothing Then r.ID = DataHelper.Save("ChecklistExecutionResult", r)
            Return r
        End Function
    End Class
End Namespace
