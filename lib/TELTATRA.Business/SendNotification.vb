Namespace TELTATRA.Business
    ''' A notification row as the app lists it.
    Public Class SendNotification
        Inherits PI.Entity.Notifications
    End Class
End Namespace
