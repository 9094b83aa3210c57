Namespace PI.Entity
    Public Class AdminTemplate

    End Class
End Namespace
