Namespace PI.Entity
    Public Class Cluster

    End Class
End Namespace
