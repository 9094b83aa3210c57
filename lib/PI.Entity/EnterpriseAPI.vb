Namespace PI.Entity
    Public Class EnterpriseAPI

    End Class
End Namespace
