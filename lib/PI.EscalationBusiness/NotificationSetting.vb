Namespace PI.EscalationBusiness
    Public Class NotificationSetting

    End Class
End Namespace
