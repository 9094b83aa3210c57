Namespace PI.Entity
    Public Class ResponseType

    End Class
End Namespace
