Namespace PI.Business
    ''' Push notifications: a file each in the NotificationFolder setting, the push service's stand-in.
    Public Class BLNotifications
        Sub PushNotificationInternalTables(id As Long, tables As String)
            Dim userName = DataHelper.Scalar("SELECT UserName FROM Users WHERE UserId = ?", id)
            If userName Is Nothing Then Return
            Dim folder = Directory.CreateDirectory(TELTATRA.Business.BaseBusiness.GetSetting("NotificationFolder")).FullName
            File.WriteAllText(folder & "/" & Guid.NewGuid().ToString() & ".txt", userName & ": " & tables)
        End Sub
    End Class
End Namespace
