Namespace TELTATRA.Business
    Partial Public Class BLExecutionRecommendation
        Property Description As String

        ''' With each corrective action's description.
        Function GetRecomendationData(executionId As Integer) As List(Of BLExecutionRecommendation)
            Return DataHelper.Query(Of BLExecutionRecommendation)("SELECT r.*, a.Description FROM ExecutionRecommendation r LEFT JOIN CorrectiveActions a ON a.CorrectiveActionsId = r.dbID_PI_tblCorrectiveActions WHERE r.dbID_PI_ChecklistExecution = ? ORDER BY r.ExecutionRecommendationId", executionId)
        End Function

        Function DeleteExecutionRecommendation(executionRecommendationId As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM ExecutionRecommendation WHERE ExecutionRecommendationId = ?", executionRecommendationId) > 0
        End Function
    End Class
End Namespace
