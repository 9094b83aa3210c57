Namespace PI.EscalationBusiness
    ''' When each party hears of a product's tasks by mail.
    Public Enum NotificationType
        NotifyDontSend = 0
        NotifyOnNewTask = 1
        NotifyOnTaskStatusChange = 2
        NotifyOnTaskCompleted = 3
        NotifyOnAllChange = 4
    End Enum

    ''' A product's task notification setting (table NotificationSetting): for the object's main contact, the assigned contact and the inspector.
    Public Class NotificationSetting
        Property NotificationSettingId As Long
        Property ProductID As Integer
        Property ObjectMainContact As NotificationType?
        Property ObjectContact As NotificationType?
        Property Inspector As NotificationType?
    End Class

    Public Class BLNotificationSetting
        Function GetNotificationSetting(productId As Integer) As NotificationSetting
            Return DataHelper.QueryFirst(Of NotificationSetting)("SELECT * FROM NotificationSetting WHERE ProductID = ?", productId)
        End Function
    End Class
End Namespace
