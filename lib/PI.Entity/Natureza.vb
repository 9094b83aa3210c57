Namespace PI.Entity
    Public Class Natureza

    End Class
End Namespace
