Namespace PI.Entity
    Public Class Location

    End Class
End Namespace
