Namespace TELTATRA.Business.CHReports
    Public Class BLRptRelatorioCarga

    End Class
End Namespace
