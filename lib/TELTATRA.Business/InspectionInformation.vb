Namespace TELTATRA.Business
    ''' A question of an inspection's checklist with its answer (empty while unanswered).
    Public Class InspectionInformation
        Property ScheduleId As Long
        Property QuestionId As Long
        Property Question As String
        Property ChecklistExecutionId As Long?
        Property ChecklistExecutionDetailsId As Long?
        Property Scale As Integer?
        Property Observations As String
        Property NonConfirmation As String
        Property CorrectiveAction As String
        Property UserID As Integer?
    End Class
End Namespace
