Imports PI.Entity

Namespace PI.Business
    Public Class BLTaskWorkFlow
        ''' The attribute states at the workflow step and status (each 0: any) set for the user or for every one (0); without a step,
        ''' those of the steps the user holds in the task workflow (0: any).
        Function GetWorkFlowStatusAttributesByUserID(userId As Long, taskWorkflowId As Long, Optional taskWorkFlowDetailsId As Long = 0, Optional statusId As Long = 0) As List(Of TaskWorkFlowDetailsAttributesStatus)
            Return DataHelper.Query(Of TaskWorkFlowDetailsAttributesStatus)("SELECT * FROM TaskWorkFlowDetailsAttributesStatus WHERE ? IN (0, TaskWorkFlowDetailsId) AND ? IN (0, StatusId) AND UserId IN (0, ?) AND (? <> 0 OR TaskWorkFlowDetailsId IN " &
                "(SELECT d.WorkflowActivityId FROM TaskWorkflowExecutionDetails d JOIN TaskWorkflowExecution e USING (TaskWorkflowExecutionId) WHERE d.UserId = ? AND ? IN (0, e.WorkflowId))) ORDER BY TaskWorkFlowDetailsId, StatusId, AttributeName, UserId DESC",
                taskWorkFlowDetailsId, statusId, userId, taskWorkFlowDetailsId, userId, taskWorkflowId)
        End Function
    End Class
End Namespace
