Namespace TELTATRA.Business
    Public Class BLClientReportsConfiguration

    End Class
End Namespace
