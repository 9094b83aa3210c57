Namespace TELTATRA.Business
    Public Class BLStatusMaintenance

    End Class
End Namespace
