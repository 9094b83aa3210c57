Namespace PI.Entity
    Public Class NegativeResponseDetails

    End Class
End Namespace
