Namespace PI.Entity
    Public Class ExternalUser

    End Class
End Namespace
