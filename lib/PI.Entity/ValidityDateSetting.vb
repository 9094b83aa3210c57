Namespace PI.Entity
    Public Class ValidityDateSetting

    End Class
End Namespace
