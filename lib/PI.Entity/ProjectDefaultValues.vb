Namespace PI.Entity
    Public Class ProjectDefaultValues

    End Class
End Namespace
