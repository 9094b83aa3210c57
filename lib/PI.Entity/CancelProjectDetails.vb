Namespace PI.Entity
    Public Class CancelProjectDetails
        Property scheduleId As Long
        Property scheduleCode As String
        Property scheduleDate As Date?
        Property status As String
        Property establishmentName As String
        Property cancelReason As String
        Property ProjectId As Long
        Property Reason As String
        Property CancelledBy As Long
        Property CancelledByName As String
        Property CancelledDate As Date?
    End Class
End Namespace
