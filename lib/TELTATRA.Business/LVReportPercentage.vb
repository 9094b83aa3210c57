Namespace TELTATRA.Business
    Public Class LVReportPercentage

    End Class
End Namespace
