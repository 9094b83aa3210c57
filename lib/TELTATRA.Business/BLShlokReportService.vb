Namespace TELTATRA.Business
    Public Class BLShlokReportService

    End Class
End Namespace
