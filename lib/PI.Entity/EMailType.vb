Namespace PI.Entity
    Public Class EMailType

    End Class
End Namespace
