Namespace TELTATRA.Business
    ''' A project (ProjectId 0: a new one of the BPM definition) and its inspection of an object with a checklist.
    Public Class BPMScheduleDetails
        Property ProjectId As Integer
        Property ClientId As Integer
        Property VerticalId As Integer
        Property UserId As Integer
        Property ProjectName As String
        Property ID_PI_BPMDefinition As Long
        Property EstablishmentId As Long
        Property ChecklistId As Long
        Property InspectorId As Integer
        Property ScheduleDate As Date?
    End Class
End Namespace
