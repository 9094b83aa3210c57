Namespace PI.Entity
    Public Class Establishment

    End Class
End Namespace
