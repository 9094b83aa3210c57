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
    End Class
End Namespace
