Namespace PI.Entity
    Public Class DefaultSettings

    End Class
End Namespace
