Namespace PI.Entity
    Public Class EntityType

    End Class
End Namespace
