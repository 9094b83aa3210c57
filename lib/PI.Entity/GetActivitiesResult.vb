Namespace PI.Entity
    Public Class GetActivitiesResult

    End Class
End Namespace
