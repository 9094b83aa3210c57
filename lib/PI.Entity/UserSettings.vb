Namespace PI.Entity
    Public Class UserSettings

    End Class
End Namespace
