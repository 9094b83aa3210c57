Namespace PI.Entity
    Public Class BPMActivitiesExecution

    End Class
End Namespace
