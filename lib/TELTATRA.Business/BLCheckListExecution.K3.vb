Namespace TELTATRA.Business
    Partial Public Class BLCheckListExecution
        ''' Nothing where the question is not in the inspection's checklist.
        Function GetInspectionInfo(scheduleId As Integer, questionId As Long) As InspectionInformation
            Return DataHelper.QueryFirst(Of InspectionInformation)("SELECT s.scheduleId AS ScheduleId, c.ID AS QuestionId, c.Description AS Question, e.ID AS ChecklistExecutionId, d.ID AS ChecklistExecutionDetailsId, d.Scale, d.Observations, d.NonConfirmation, d.CorrectiveAction, d.UserID " &
                "FROM Schedule s JOIN CheckListConfig c ON c.ID_PI_Checklist = s.checklistId LEFT JOIN ChecklistExecution e ON e.ID_CH_tblAgendamentor = s.scheduleId LEFT JOIN ChecklistExecutionDetails d ON d.ID_PI_ChecklistExecution = e.ID AND d.ID_PI_ChecklistConfiguration = c.ID " &
                "WHERE s.scheduleId = ? AND c.ID = ? ORDER BY d.ID DESC", scheduleId, questionId)
        End Function

        ''' The questions of the inspection's checklist that have a default answer (IsDefault) and are not answered yet; errorCode 4 where there is no such inspection.
        Function ValidateDefaultAnswers(scheduleId As Integer, ByRef errorCode As String) As List(Of LookupData)
            errorCode = If(DataHelper.Scalar("SELECT 1 FROM Schedule WHERE scheduleId = ?", scheduleId) Is Nothing, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            Return DataHelper.Query(Of LookupData)("SELECT ID AS Id, Description AS Name FROM CheckListConfig WHERE IsDefault AND ID_PI_Checklist = (SELECT checklistId FROM Schedule WHERE scheduleId = ?) " &
                "AND ID NOT IN (SELECT ID_PI_ChecklistConfiguration FROM ChecklistExecutionDetails JOIN ChecklistExecution e ON e.ID = ID_PI_ChecklistExecution WHERE ID_CH_tblAgendamentor = ?) ORDER BY SortOrder", scheduleId, scheduleId)
        End Function
    End Class
End Namespace
