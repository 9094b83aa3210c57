Namespace PI.Entity
    Partial Public Class ProjectBasics
        Property scheduleDate As Date?
        Property status As String
        Property Observation As String
    End Class
End Namespace
