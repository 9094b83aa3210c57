Namespace PI.Entity
    Public Class EnterpriseAddress

    End Class
End Namespace
