Namespace TELTATRA.Business
    Partial Public Class BLCheckListExecution
        ''' The questions (active, without sub-questions) of the inspection's checklist still unanswered; where none is, the inspection is Completed and its executions end.
        Function CompleteInspection(scheduleId As Integer, ByRef message As String) As List(Of LookupData)
            CompleteInspection = DataHelper.Query(Of LookupData)("SELECT q.ID AS Id, q.Description AS Name FROM Schedule s JOIN CheckListConfig q ON q.ID_PI_Checklist = s.checklistId WHERE s.scheduleId = ? AND q.IsActive " &
                "AND NOT EXISTS (SELECT 1 FROM CheckListConfig c WHERE c.ParentId = q.ID) AND q.ID NOT IN (SELECT ID_PI_ChecklistConfiguration FROM ChecklistExecutionDetails d JOIN ChecklistExecution e ON e.ID = d.ID_PI_ChecklistExecution WHERE e.ID_CH_tblAgendamentor = s.scheduleId) ORDER BY q.SortOrder, q.ID", scheduleId)
            If CompleteInspection.Count > 0 Then message = "QuestionsNotAnswered" : Return CompleteInspection
            message = If(DataHelper.Execute("UPDATE Schedule SET status = 'Completed' WHERE scheduleId = ?", scheduleId) = 0, "RecordNotFound", "InspectionCompleted")
            UpdateChecklistExecutionEndDate(scheduleId, Nothing, 0, True)
        End Function
    End Class
End Namespace
