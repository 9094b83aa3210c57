Namespace PI.Entity
    ''' An inspection (table Schedule).
    Public Class Schedule
        Property scheduleId As Long
        Property clientId As Integer
        Property verticalId As Integer
        Property establishmentId As Long
        Property checklistId As Long
        Property inspectorId As Integer
        Property scheduleCode As String
        Property scheduleDate As Date?
        Property status As String
    End Class
End Namespace
