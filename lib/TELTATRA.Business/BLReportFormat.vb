Namespace TELTATRA.Business
    Public Class BLReportFormat

    End Class
End Namespace
