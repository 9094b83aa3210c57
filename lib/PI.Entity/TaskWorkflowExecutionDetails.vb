Namespace PI.Entity
    Public Class TaskWorkflowExecutionDetails

    End Class
End Namespace
