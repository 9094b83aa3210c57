Namespace TELTATRA.Business
    ''' A corrective action recommended in an execution.
    Public Class BLExecutionRecommendation
        Property ExecutionRecommendationId As Long
        Property dbID_PI_ChecklistExecution As Long
        Property dbID_PI_tblCorrectiveActions As Long
        Property dbCreatorUserId As Long
        Property dbCreatedDate As Date?

        ''' <summary>
        ''' True when the execution already recommends that corrective action, since Scalar returns
        ''' a value only when a row exists.
        ''' </summary>
        Function CheckDuplicate(executionId As Long, correctiveActionId As Long) As Boolean
            Return DataHelper.Scalar("SELECT 1 FROM ExecutionRecommendation WHERE dbID_PI_ChecklistExecution = ? AND dbID_PI_tblCorrectiveActions = ?", executionId, correctiveActionId) IsNot Nothing
        End Function

        ''' Inserts the recommendations; returns the id of the last one.
        Function SaveExecutionRecommendation(recommendations As List(Of BLExecutionRecommendation)) As Long
            ' The function name serves as the result variable and is overwritten on each insert,
            ' so the last insert's result is returned. An empty list returns 0. No duplicate check
            ' is made here; CheckDuplicate does that.
            For Each recommendation In recommendations
                ' Any creation date already set on the item is replaced with the current time.
                recommendation.dbCreatedDate = BaseBusiness.GetCurrentDateTime()
                SaveExecutionRecommendation = DataHelper.Insert("ExecutionRecommendation", recommendation)
            Next
        End Function

        ''' <summary>
        ''' Filled by GetRecomendationData from the corrective action's description.
        ''' </summary>
        Property Description As String

        ''' With each corrective action's description.
        Function GetRecomendationData(executionId As Integer) As List(Of BLExecutionRecommendation)
            ' LEFT JOIN keeps recommendations whose corrective action is missing, with Description
            ' left Nothing.
            Return DataHelper.Query(Of BLExecutionRecommendation)("SELECT r.*, a.Description FROM ExecutionRecommendation r LEFT JOIN CorrectiveActions a ON a.CorrectiveActionsId = r.dbID_PI_tblCorrectiveActions WHERE r.dbID_PI_ChecklistExecution = ? ORDER BY r.ExecutionRecommendationId", executionId)
        End Function

        Function DeleteExecutionRecommendation(executionRecommendationId As Long) As Boolean
            ' True only when a row with that id was removed.
            Return DataHelper.Execute("DELETE FROM ExecutionRecommendation WHERE ExecutionRecommendationId = ?", executionRecommendationId) > 0
        End Function
    End Class
End Namespace
