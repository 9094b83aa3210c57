Namespace PI.Entity
    Public Class Region

    End Class
End Namespace
