Imports TELTATRA.Business

Namespace PI.Business
    Partial Public Class BLNotifications
        ''' The user's notifications to the device bound second, or to no device in particular.
        Private Const OfUserDevice = "SELECT * FROM Notifications WHERE UserId = ? AND (DeviceId IS NULL OR ? IN ('', DeviceId))"

        Function GetNotificationCount(userId As Long, deviceId As String) As Long
            Return GetNotificationList(userId, deviceId).Count
        End Function

        ''' The unread ones, newest first.
        Function GetNotificationList(userId As Long, deviceId As String) As List(Of SendNotification)
            Return DataHelper.Query(Of SendNotification)(OfUserDevice & " AND Status = 'Unread' ORDER BY CreatedDate DESC", userId, If(deviceId, ""))
        End Function

        ''' The user's notifications created in the period, of the id and status given (empty: any), newest first from startIndex.
        Function GetAllNotificationList(userId As Long, notificationId As String, dateFrom As Date, dateTo As Date, status As String, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of SendNotification)
            Return DataHelper.PageFrom(Of SendNotification)("SELECT * FROM Notifications WHERE UserId = ? AND ? IN ('', CAST(NotificationId AS TEXT)) AND date(CreatedDate) BETWEEN date(?) AND date(?) AND ? IN ('', Status)",
                                                             startIndex, pageSize, recordCount, "CreatedDate DESC", userId, If(notificationId, ""), dateFrom, dateTo, If(status, ""))
        End Function

        ''' Marks the user's notification read; False where the user has no such notification.
        Function UpdateNotificationStatus(userId As Long, notificationId As Long) As Boolean
            Return DataHelper.Execute("UPDATE Notifications SET Status = 'Read', ReadDate = ? WHERE NotificationId = ? AND UserId = ?", BaseBusiness.GetCurrentDateTime(), notificationId, userId) > 0
        End Function

        Function DeleteNotification(id As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM Notifications WHERE NotificationId = ?", id) > 0
        End Function
    End Class
End Namespace
