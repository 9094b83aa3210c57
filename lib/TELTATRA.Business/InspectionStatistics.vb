Namespace TELTATRA.Business
    Public Class InspectionStatistics

    End Class
End Namespace
