Namespace PI.Entity
    Public Class ReportConfiguration

    End Class
End Namespace
