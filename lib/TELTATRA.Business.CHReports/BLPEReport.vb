Namespace TELTATRA.Business.CHReports
    Public Class BLPEReport

    End Class
End Namespace
