Namespace PI.Entity
    ''' A client's task workflow (table TaskWorkFlow), or a workflow run (TaskWorkflowExecution) with one of its activities (TaskWorkflowExecutionDetails).
    Public Class TaskWorkFlow
        Property ID As Long
        Property ClientId As Integer
        Property AnswerId As Long
        Property TaskWorkflowExecutionId As Long
        Property WorkflowId As Long
        Property TaskTypeId As Integer
        Property ProductId As Integer
        Property EntityId As Long
        Property ScheduleId As Long
        Property Description As String
        Property TaskWorkflowExecutionDetailsId As Long
        Property WorkflowActivityId As Long
        Property TaskId As Long
        Property UserId As Long
        Property ActivityName As String
        Property Status As String
    End Class
End Namespace
