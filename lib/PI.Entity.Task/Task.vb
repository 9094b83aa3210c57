Namespace PI.Entity.Task
    Public Class Task

    End Class
End Namespace
