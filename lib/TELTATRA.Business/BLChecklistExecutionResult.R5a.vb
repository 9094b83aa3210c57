Namespace TELTATRA.Business
    Partial Public Class BLChecklistExecutionResult
        ''' Computed, not stored; score: the scales' sum, for Audit the positive answers' percentage.
        Function GetCheckListExecutionResultPreview(checklistExecutionId As Long, previewOption As BaseBusiness.ProductType) As BLChecklistExecutionResult
            Return DataHelper.QueryFirst(Of BLChecklistExecutionResult)("SELECT r.ID, r.Observation, e.ID AS ExecutionId, count(DISTINCT d.ID_PI_ChecklistConfiguration) AS ExecutedQuestionCount, " &
                "CASE ? WHEN ? THEN round(100.0 * total(a.IsPositive) / max(count(d.ID), 1), 2) ELSE total(d.Scale) END AS TotalScore FROM ChecklistExecution e LEFT JOIN ChecklistExecutionResult r ON r.ExecutionId = e.ID " &
                "LEFT JOIN ChecklistExecutionDetails d ON d.ID_PI_ChecklistExecution = e.ID LEFT JOIN CheckListConfig a ON a.ID = d.ID_PI_ChecklistConfiguration WHERE e.ID = ? GROUP BY e.ID", CInt(previewOption), CInt(BaseBusiness.ProductType.Audit), checklistExecutionId)
        End Function
    End Class
End Namespace
