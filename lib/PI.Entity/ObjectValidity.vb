Namespace PI.Entity
    Public Class ObjectValidity

    End Class
End Namespace
