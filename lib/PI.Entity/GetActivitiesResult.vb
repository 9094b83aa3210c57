Namespace PI.Entity
    ''' A workflow (BPM definition) with its activities: a project's executions, or the definition's own steps.
    Public Class GetActivitiesResult
        Property ID_PI_BPMDefinition As Long
        Property Description As String
        Property Activities As List(Of BPMActivitiesExecution)
    End Class
End Namespace
