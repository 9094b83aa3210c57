Namespace PI.Entity
    Public Class Transfers

    End Class
End Namespace
