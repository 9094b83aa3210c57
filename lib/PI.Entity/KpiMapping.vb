Namespace PI.Entity
    Public Class KpiMapping

    End Class
End Namespace
