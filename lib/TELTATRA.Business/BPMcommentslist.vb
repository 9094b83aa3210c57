Namespace TELTATRA.Business
    ''' The status and comment history of a project's activities.
    Public Class BPMcommentslist
        Property ProjectId As Long
        Property Comments As List(Of PI.Entity.BPMActivitiesExecution)
    End Class
End Namespace
