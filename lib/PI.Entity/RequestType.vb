Namespace PI.Entity
    Public Class RequestType

    End Class
End Namespace
