Namespace TELTATRA.Business
    Public Class NotificationList

    End Class
End Namespace
