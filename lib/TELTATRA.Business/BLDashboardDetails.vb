Namespace TELTATRA.Business
    Public Class BLDashboardDetails

    End Class
End Namespace
