Namespace PI.Entity
    Public Class ReportTemplate

    End Class
End Namespace
