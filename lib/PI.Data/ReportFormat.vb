Namespace PI.Data
    Public Class ReportFormat

    End Class
End Namespace
