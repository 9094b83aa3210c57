Namespace PI.Entity
    Public Class ClusterRendas

    End Class
End Namespace
