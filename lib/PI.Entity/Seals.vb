Namespace PI.Entity
    Public Class Seals

    End Class
End Namespace
