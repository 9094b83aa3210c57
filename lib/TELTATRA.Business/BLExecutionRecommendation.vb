Namespace TELTATRA.Business
    ''' A corrective action recommended in an execution.
    Public Class BLExecutionRecommendation
        Property ExecutionRecommendationId As Long
        Property dbID_PI_ChecklistExecution As Long
        Property dbID_PI_tblCorrectiveActions As Long
        Property dbCreatorUserId As Long
        Property dbCreatedDate As Date?

        Function CheckDuplicate(executionId As Long, correctiveActionId As Long) As Boolean
            Return DataHelper.Scalar("SELECT 1 FROM ExecutionRecommendation WHERE dbID_PI_ChecklistExecution = ? AND dbID_PI_tblCorrectiveActions = ?", executionId, correctiveActionId) IsNot Nothing
        End Function

        ''' Inserts the recommendations; returns the id of the last one.
        Function SaveExecutionRecommendation(recommendations As List(Of BLExecutionRecommendation)) As Long
            For Each recommendation In recommendations
                recommendation.dbCreatedDate = BaseBusiness.GetCurrentDateTime()
                SaveExecutionRecommendation = DataHelper.Insert("ExecutionRecommendation", recommendation)
            Next
        End Function
    End Class
End Namespace
