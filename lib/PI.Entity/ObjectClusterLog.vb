Namespace PI.Entity
    Public Class ObjectClusterLog

    End Class
End Namespace
