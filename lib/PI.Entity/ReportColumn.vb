Namespace PI.Entity
    Public Class ReportColumn

    End Class
End Namespace
