Namespace PI.Entity
    Public Class ObjectGroup

    End Class
End Namespace
