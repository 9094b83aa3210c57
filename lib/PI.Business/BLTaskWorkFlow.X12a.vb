Imports PI.Entity

Namespace PI.Business
    Partial Public Class BLTaskWorkFlow
        ''' The task workflow runs (of the workflow, 0: any) with the activities the user holds in them.
        Function GetTaskWorkFlowByUserId(userId As Long, taskWorkFlowId As Long) As List(Of TaskWorkFlow)
            Return DataHelper.Query(Of TaskWorkFlow)("SELECT e.*, d.TaskWorkflowExecutionDetailsId, d.WorkflowActivityId, d.TaskId, d.UserId, d.ActivityName, d.Status FROM TaskWorkflowExecution e JOIN TaskWorkflowExecutionDetails d USING (TaskWorkflowExecutionId) " &
                "WHERE d.UserId = ? AND ? IN (0, e.WorkflowId) ORDER BY e.TaskWorkflowExecutionId, d.TaskWorkflowExecutionDetailsId", userId, taskWorkFlowId)
        End Function

        ''' The attribute states of the workflow activities (of the workflow, activity and status; each 0: any) that the user holds.
        Function GetWorkFlowStatusAttributesByUserID(userId As Long, taskWorkflowId As Long, Optional taskWorkFlowDetailsId As Long = 0, Optional statusId As Long = 0) As List(Of TaskWorkFlowDetailsAttributesStatus)
            Return DataHelper.Query(Of TaskWorkFlowDetailsAttributesStatus)("SELECT * FROM TaskWorkFlowDetailsAttributesStatus WHERE ? IN (0, TaskWorkFlowDetailsId) AND ? IN (0, StatusId) AND TaskWorkFlowDetailsId IN " &
                "(SELECT d.WorkflowActivityId FROM TaskWorkflowExecutionDetails d JOIN TaskWorkflowExecution e USING (TaskWorkflowExecutionId) WHERE d.UserId = ? AND ? IN (0, e.WorkflowId)) ORDER BY TaskWorkFlowDetailsId, StatusId, AttributeName",
                taskWorkFlowDetailsId, statusId, userId, taskWorkflowId)
        End Function
    End Class
End Namespace
