Namespace TELTATRA.Business
    Public Class BLChecklistStatisticalReport

    End Class
End Namespace
