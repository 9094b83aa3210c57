Namespace PI.Entity
    Public Class Store

    End Class
End Namespace
