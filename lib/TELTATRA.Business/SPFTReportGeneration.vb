Namespace TELTATRA.Business
    Public Class SPFTReportGeneration

    End Class
End Namespace
