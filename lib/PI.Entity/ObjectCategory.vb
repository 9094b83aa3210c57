Namespace PI.Entity
    Public Class ObjectCategory

    End Class
End Namespace
