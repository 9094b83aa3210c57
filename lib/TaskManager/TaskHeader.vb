Namespace TaskManager
    ''' The inspection answer a task is raised on (Task.GetTaskManagerHeader).
    Public Class TaskHeader
        ''' <summary>
        ''' Key of the answer row this header describes; the properties below carry that answer's
        ''' question, schedule, object, checklist and inspector.
        ''' </summary>
        Property ExecutionDetailsId As Long
        Property Question As String
        Property NonConfirmation As String
        Property Observations As String
        Property ScheduleId As Long
        Property ScheduleCode As String
        ''' <summary>
        ''' Nullable, so a header may carry no schedule date.
        ''' </summary>
        Property ScheduleDate As Date?
        Property ObjectName As String
        Property ChecklistName As String
        Property InspectorName As String
        Property TaskCount As Integer
    End Class
End Namespace
