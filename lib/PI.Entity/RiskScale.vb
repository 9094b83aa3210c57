Namespace PI.Entity
    Public Class RiskScale

    End Class
End Namespace
