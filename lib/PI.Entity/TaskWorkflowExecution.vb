Namespace PI.Entity
    Public Class TaskWorkflowExecution
        Property TaskWorkflowExecutionId As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property TaskTypeId As Integer
        Property ProductId As Integer
        Property EntityId As Long
        Property ScheduleId As Long
        Property WorkflowId As Long
        Property Description As String
    End Class
End Namespace
