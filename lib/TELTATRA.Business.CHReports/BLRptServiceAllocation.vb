Namespace TELTATRA.Business.CHReports
    Public Class BLRptServiceAllocation

    End Class
End Namespace
