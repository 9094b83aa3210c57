Namespace PI.Entity
    Public Class EntityRegistration

    End Class
End Namespace
