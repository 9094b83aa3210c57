Namespace PI.Entity
    Public Class Notifications

    End Class
End Namespace
