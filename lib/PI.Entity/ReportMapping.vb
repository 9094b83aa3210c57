Namespace PI.Entity
    Public Class ReportMapping

    End Class
End Namespace
