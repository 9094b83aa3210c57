Namespace PI.Entity
    ''' A project: a row of table Entity. A project with a BPM definition (ID_PI_BPMDefinition) mails its report as a project.
    Public Class ProjectBasics
        Property entityId As Long
        Property clientId As Integer
        Property entityCode As String
        Property entityName As String
        Property address As String
        Property email As String
        Property ID_PI_BPMDefinition As Long

        Property scheduleDate As Date?
        Property status As String
        Property Observation As String
    End Class
End Namespace
