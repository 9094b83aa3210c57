Namespace PI.Entity
    Public Class TaskWorkflowExecution

    End Class
End Namespace
