Namespace TELTATRA.Business
    Public Class BLReportStatus

    End Class
End Namespace
