Namespace TELTATRA.Business
    Partial Public Class BLExecutionRecommendation
        Property Description As String

        ''' The execution's recommendations with their corrective action's text.
        Function GetRecomendationData(executionID As Integer) As List(Of BLExecutionRecommendation)
            Return DataHelper.Query(Of BLExecutionRecommendation)("SELECT r.*, a.Description FROM ExecutionRecommendation r LEFT JOIN CorrectiveActions a ON a.CorrectiveActionsId = r.dbID_PI_tblCorrectiveActions WHERE dbID_PI_ChecklistExecution = ? ORDER BY ExecutionRecommendationId", executionID)
        End Function

        Function DeleteExecutionRecommendation(Id_ExecutionRecommendation As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM ExecutionRecommendation WHERE ExecutionRecommendationId = ?", Id_ExecutionRecommendation) > 0
        End Function
    End Class
End Namespace
