Namespace PI.Entity
    Public Class BMConfiguration

    End Class
End Namespace
