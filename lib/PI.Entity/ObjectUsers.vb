Namespace PI.Entity
    Public Class ObjectUsers

    End Class
End Namespace
