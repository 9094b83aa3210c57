Namespace PI.Entity
    Public Class TaskWorkflowExecutionDetails
        Property TaskWorkflowExecutionDetailsId As Long
        Property TaskWorkflowExecutionId As Long
        Property WorkflowActivityId As Long
        Property TaskId As Long
        Property UserId As Integer
        Property IsDefault As Boolean
        Property ActivityName As String
        Property Status As String
    End Class
End Namespace
