Namespace TELTATRA.Business
    Public Class SendNotification

    End Class
End Namespace
