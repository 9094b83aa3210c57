Namespace TELTATRA.Business.CHReports
    Public Class BLRptServiceCarga

    End Class
End Namespace
