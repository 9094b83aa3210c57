Imports TELTATRA.Business

Namespace PI.Business
    ''' Push notifications: a file each in the NotificationFolder setting, the push service's stand-in.
    Public Class BLNotifications
        ''' The user's notifications of the period (MinValue: open end) and status (empty: any), newest first from startIndex; unRead counts all the user's unread ones.
        Function GetAllNotificationsList(clientId As Integer, verticalId As Long, userId As Long, dateFrom As DateTime?, dateTo As DateTime?, status As String, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByRef unRead As Integer) As List(Of PI.Entity.Notifications)
            Const OfUser = "SELECT * FROM Notifications WHERE ClientId = ? AND VerticalId = ? AND UserId = ?"
            unRead = DataHelper.Query(Of PI.Entity.Notifications)(OfUser & " AND Status = 'Unread'", clientId, verticalId, userId).Count
            Return DataHelper.PageFrom(Of PI.Entity.Notifications)(OfUser & " AND date(CreatedDate) BETWEEN date(?) AND date(?) AND ? IN ('', Status)", startIndex, pageSize, recordCount, "CreatedDate DESC",
                clientId, verticalId, userId, dateFrom, If(dateTo = Date.MinValue, Date.MaxValue.Date, dateTo), If(status, ""))
        End Function

        Sub PushNotificationInternalTables(id As Long, tables As String)
            Dim userName = DataHelper.Scalar("SELECT UserName FROM Users WHERE UserId = ?", id)
            If userName Is Nothing Then Return
            Dim folder = Directory.CreateDirectory(TELTATRA.Business.BaseBusiness.GetSetting("NotificationFolder")).FullName
            File.WriteAllText(folder & "/" & Guid.NewGuid().ToString() & ".txt", userName & ": " & tables)
        End Sub

        Function UpdateNotification(notificationId As Long) As Long
            Return DataHelper.Execute("UPDATE Notifications SET Status = 'Read', ReadDate = ? WHERE NotificationId = ?", Date.Now, notificationId)
        End Function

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

        ''' The push id of the device the user signed in on last, where notifications go.
        Function UpdateDeviceIdforNotification(employeeId As Long, notificationDeviceId As String) As Boolean
            Return DataHelper.Execute("UPDATE Users SET NotificationDeviceId = ? WHERE UserId = ?", notificationDeviceId, employeeId) > 0
        End Function

        ''' The client's notifications created in the period (Nothing: open end), of the status ("": any), whose title or message contains the search; newest first unless sorted.
        Function GetAllNotificationsPaging(clientId As Integer, verticalId As Long, fromDate As Date?, toDate As Date?, search As String, status As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Notifications)
            Dim count As Integer
            GetAllNotificationsPaging = DataHelper.PageFrom(Of PI.Entity.Notifications)("SELECT * FROM Notifications WHERE ClientId = ? AND VerticalId = ? AND date(CreatedDate) BETWEEN date(ifnull(?, CreatedDate)) AND date(ifnull(?, CreatedDate)) " &
                "AND ifnull(Title, '') || ' ' || ifnull(Message, '') LIKE ? AND ? IN ('', Status)", jtStartIndex, jtPageSize, count, If(jtSorting, "CreatedDate DESC"), clientId, verticalId, fromDate, toDate, DataHelper.Contains(search), If(status, ""))
            recordCount = count
        End Function

        ''' A notification to the employee, pushed to him; 0 where there is no such employee.
        Function InsertNotification(employeeId As Integer, title As String, message As String, loginUserId As Integer, clientId As Integer, verticalId As Long) As Long
            If DataHelper.Scalar("SELECT 1 FROM Users WHERE UserId = ?", employeeId) Is Nothing Then Return 0
            InsertNotification = DataHelper.Insert("Notifications", New PI.Entity.Notifications With {.ClientId = clientId, .VerticalId = verticalId, .UserId = employeeId, .Title = title, .Message = message, .Status = "Unread", .CreatedDate = TELTATRA.Business.BaseBusiness.GetCurrentDateTime()})
            PushNotificationInternalTables(employeeId, title)
        End Function
    End Class
End Namespace
