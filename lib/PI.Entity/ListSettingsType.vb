Namespace PI.Entity
    Public Class ListSettingsType

    End Class
End Namespace
