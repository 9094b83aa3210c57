Namespace PI.Entity
    Public Class ChecklistConfigReportTemplate

    End Class
End Namespace
