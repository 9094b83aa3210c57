Namespace TELTATRA.Business
    Public Class BLReportGeneration

    End Class
End Namespace
