Namespace PI.Entity
    Public Class UserGroup

    End Class
End Namespace
