Namespace TELTATRA.Business
    Public Class BLChecklistExecutionResult
        Property ID As Long
        Property ExecutionId As Long
        Property ExecutedQuestionCount As Integer
        Property TotalScore As Decimal
        Property Observation As String

        Function GetChecklistExecutionResult(checklistExecutionId As Long) As List(Of BLChecklistExecutionResult)
            Return DataHelper.Query(Of BLChecklistExecutionResult)("SELECT * FROM ChecklistExecutionResult WHERE ExecutionId = ?", checklistExecutionId)
        End Function

        Function InsertChecklistExecutionResult(item As BLChecklistExecutionResult) As Long
            ' Returns 0 without inserting when the execution does not exist or already has a
            ' result, so this method never adds a second result for an execution. Otherwise it
            ' returns Insert's value.
            If DataHelper.Scalar("SELECT 1 FROM ChecklistExecution WHERE ID = ? AND ID NOT IN (SELECT ExecutionId FROM ChecklistExecutionResult)", item.ExecutionId) Is Nothing Then Return 0
            Return DataHelper.Insert("ChecklistExecutionResult", item)
        End Function

        Function UpdateChecklistExecutionResult(item As BLChecklistExecutionResult) As Long
            ' Returns item.ID when Update changed a row, and 0 otherwise.
            Return If(DataHelper.Update("ChecklistExecutionResult", item) = 0, 0, item.ID)
        End Function

        Function DeleteChecklistExecutionResult(checklistExecutionId As Long) As Boolean
            ' Removes every result of the execution; True if any existed.
            Return DataHelper.Execute("DELETE FROM ChecklistExecutionResult WHERE ExecutionId = ?", checklistExecutionId) > 0
        End Function

        ''' Stores the questions answered and their Scale's sum in the execution's result.
        Function ReCalculateChecklistValues(checklistExecutionId As Long) As BLChecklistExecutionResult
            ' Counts the distinct configurations answered and sums Scale; total() gives 0.0 rather
            ' than null when there are no answers. For example, answers to configurations 4, 4, 7
            ' with scales 2, 3, 5 give a count of 2 and a score of 10. An unknown execution id
            ' yields no row, so Nothing is returned. r.* brings along the stored result's ID and
            ' Observation.
            Dim result = DataHelper.QueryFirst(Of BLChecklistExecutionResult)("SELECT r.*, e.ID AS ExecutionId, count(DISTINCT ID_PI_ChecklistConfiguration) AS ExecutedQuestionCount, total(Scale) AS TotalScore FROM ChecklistExecution e LEFT JOIN ChecklistExecutionResult r ON r.ExecutionId = e.ID LEFT JOIN ChecklistExecutionDetails ON ID_PI_ChecklistExecution = e.ID WHERE e.ID = ? GROUP BY e.ID", checklistExecutionId)
            ' ID is replaced by the value Save returns.
            If result IsNot Nothing Then result.ID = DataHelper.Save("ChecklistExecutionResult", result)
            Return result
        End Function

        ''' Computed, not stored; score: the scales' sum, for Audit the positive answers' percentage.
        Function GetCheckListExecutionResultPreview(checklistExecutionId As Long, previewOption As BaseBusiness.ProductType) As BLChecklistExecutionResult
            ' The CASE compares previewOption with Audit as integers. For Audit, the score is the
            ' share of positive answers among answer rows as a percentage rounded to 2 decimals,
            ' with max(..., 1) avoiding division by zero when there are no answers; 3 positive of
            ' 4 gives 75.0. Otherwise the score is the Scale sum. Nothing is written.
            Return DataHelper.QueryFirst(Of BLChecklistExecutionResult)("SELECT r.ID, r.Observation, e.ID AS ExecutionId, count(DISTINCT d.ID_PI_ChecklistConfiguration) AS ExecutedQuestionCount, " &
                "CASE ? WHEN ? THEN round(100.0 * total(a.IsPositive) / max(count(d.ID), 1), 2) ELSE total(d.Scale) END AS TotalScore FROM ChecklistExecution e LEFT JOIN ChecklistExecutionResult r ON r.ExecutionId = e.ID " &
                "LEFT JOIN ChecklistExecutionDetails d ON d.ID_PI_ChecklistExecution = e.ID LEFT JOIN CheckListConfig a ON a.ID = d.ID_PI_ChecklistConfiguration WHERE e.ID = ? GROUP BY e.ID", CInt(previewOption), CInt(BaseBusiness.ProductType.Audit), checklistExecutionId)
        End Function

        Property criticalQuestions As List(Of String)
        Property nonCriticalQuestions As List(Of String)
    End Class
End Namespace
