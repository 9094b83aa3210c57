Namespace PI.Entity
    Public Class TaskWorkFlow

    End Class
End Namespace
