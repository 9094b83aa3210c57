Namespace PI.Entity
    ''' An activity of a project's workflow on one of its inspections (table BPMActivity).
    Public Class BPMActivitiesExecution
        Property ID As Long
        Property ProjectId As Long
        Property ScheduleId As Long
        Property ActivityName As String
        Property UserId As Integer
        Property ChecklistId As Long
        Property SortOrder As Integer
        Property StatusCode As String
        Property Comments As String
        Property IsActive As Boolean
        Property IsAudit As Boolean
        Property Disagree As Boolean
        Property UpdatedBy As Integer
        Property UpdatedDate As Date?
    End Class
End Namespace
