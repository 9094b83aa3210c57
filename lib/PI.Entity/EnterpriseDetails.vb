Namespace PI.Entity
    Public Class EnterpriseDetails

    End Class
End Namespace
