Namespace TELTATRA.Business
    ''' A checklist's inspections of a project (object): how many, executed and completed.
    Public Class ChecklistExecutionStatus
        Property checklistId As Long
        Property checklistName As String
        Property InspectionCount As Integer
        Property ExecutedCount As Integer
        Property CompletedCount As Integer
    End Class
End Namespace
