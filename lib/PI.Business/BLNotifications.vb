Namespace PI.Business
    ''' Push notifications: a file each in the NotificationFolder setting, the push service's stand-in.
    Public Class BLNotifications
        Sub PushNotificationInternalTables(id As Long, tables As String)
            Dim user = DataHelper.Scalar("SELECT UserName FROM Users WHERE UserId = ?", id)
            If user Is Nothing Then Return
            Dim folder = Directory.CreateDirectory(TELTATRA.Business.BaseBusiness.GetSetting("NotificationFolder")).FullName
            File.WriteAllText(folder & "/" & Guid.NewGuid().ToString() & ".txt", user & ": " & tables)
        End Sub
    End Class
End Namespace
