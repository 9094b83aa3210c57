Namespace TELTATRA.Business.CHReports
    Public Class ReportSchedule

    End Class
End Namespace
