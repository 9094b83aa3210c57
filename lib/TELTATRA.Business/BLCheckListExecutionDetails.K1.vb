Namespace TELTATRA.Business
    Partial Public Class BLCheckListExecutionDetails
        Property RepeatQuestionId As String
        Property RepeatOrder As Integer
        Property RepeatLevelId As String
        Property RepeatLevelOrder As Integer
        Property IsDisagree As Boolean
        Property NumericStepper As Boolean
        Property AlternateText As String
        Property ID_InternalTable As Long
        Property FreeText As String
        Property ID_PI_ObjectSubCategory As Long
        Property ID_RepeatQuestionsGroup As Long
        ''' Ids of CascadingDropdown values, separated by commas.
        Property ID_CascadingDropDownValues As String
        Property ID_PI_InspectionAssets As Long
        Property IsOnline As Boolean

        Function GetExecutionDetailsdata(executionDetailsId As Long) As BLCheckListExecutionDetails
            Return DataHelper.QueryFirst(Of BLCheckListExecutionDetails)("SELECT * FROM ChecklistExecutionDetails WHERE ID = ?", executionDetailsId)
        End Function

        ''' The descriptions of the answer's cascading values, comma-separated.
        Function GetCascadingValuesByExecutionID(executionDetailsId As Long) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT group_concat(Description, ',') FROM (SELECT c.Description FROM CascadingDropdown c JOIN ChecklistExecutionDetails d ON ',' || d.ID_CascadingDropDownValues || ',' LIKE '%,' || c.ID || ',%' WHERE d.ID = ? ORDER BY c.ID)", executionDetailsId))
        End Function

        Shared Function GetExecutionDetailsByScheduleID(scheduleId As Long) As List(Of BLCheckListExecutionDetails)
            Return GetExecutionDetailsdata(0, 0, 0, 0, scheduleId, 0, 0)
        End Function

        Shared Function GetExecutionDetails(scheduleIds As List(Of Long)) As List(Of ProjectsExecutionDetailsList)
            Return scheduleIds.Select(Function(scheduleId) New ProjectsExecutionDetailsList With {.ScheduleId = scheduleId, .ExecutionDetails = GetExecutionDetailsByScheduleID(scheduleId)}).ToList()
        End Function

        ''' The inspection's answers to the question.
        Shared Function GetExecutionObservationData(scheduleId As Integer, questionId As Long) As List(Of BLCheckListExecutionDetails)
            Return GetExecutionDetailsdata(questionId, 0, 0, 0, scheduleId, 0, 0)
        End Function
    End Class
End Namespace
