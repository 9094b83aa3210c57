Namespace PI.EscalationBusiness
    Public Class NotificationBasicDetails

    End Class
End Namespace
