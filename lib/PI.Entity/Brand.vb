Namespace PI.Entity
    Public Class Brand

    End Class
End Namespace
