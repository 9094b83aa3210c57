Namespace PI.Entity
    Public Class Schedule

    End Class
End Namespace
