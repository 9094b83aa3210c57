Namespace TELTATRA.Business
    Public Class BLReportGeneratedcount

    End Class
End Namespace
