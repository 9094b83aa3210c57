Namespace TELTATRA.Business
    ''' <summary>
    ''' Notifications with a separate count of unread ones.
    ''' </summary>
    Public Class NotificationList
        Property Notifications As List(Of PI.Entity.Notifications)
        Property UnreadCount As Long
    End Class
End Namespace
