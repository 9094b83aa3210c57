Namespace PI.Entity
    ''' A notification to a user (and device); Status is 'Unread' until it is read.
    Public Class Notifications
        Property NotificationId As Long
        Property ClientId As Integer
        Property VerticalId As Long
        Property UserId As Long
        Property DeviceId As String
        Property Title As String
        Property Message As String
        Property Status As String
        Property CreatedDate As Date?
        Property ReadDate As Date?
    End Class
End Namespace
