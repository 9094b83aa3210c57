Namespace PI.Entity
    Public Class ExecutionDetailsLog

    End Class
End Namespace
