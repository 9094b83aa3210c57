Namespace PI.Entity
    Public Class Enterprise

    End Class
End Namespace
