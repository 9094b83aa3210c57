Namespace PI.Business
    Partial Public Class BLNotifications
        ''' The push id of the device the user signed in on last, where notifications go.
        Function UpdateDeviceIdforNotification(employeeId As Long, notificationDeviceId As String) As Boolean
            Return DataHelper.Execute("UPDATE Users SET NotificationDeviceId = ? WHERE UserId = ?", notificationDeviceId, employeeId) > 0
        End Function
    End Class
End Namespace
