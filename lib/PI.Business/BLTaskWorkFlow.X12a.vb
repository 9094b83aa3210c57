Imports PI.Entity

Namespace PI.Business
    Partial Public Class BLTaskWorkFlow
        ''' The task workflow runs (of the workflow, 0: any) with the activities the user holds in them.
        Function GetTaskWorkFlowByUserId(userId As Long, taskWorkFlowId As Long) As List(Of TaskWorkFlow)
            Return DataHelper.Query(Of TaskWorkFlow)("SELECT e.*, d.TaskWorkflowExecutionDetailsId, d.WorkflowActivityId, d.TaskId, d.UserId, d.ActivityName, d.Status FROM TaskWorkflowExecution e JOIN TaskWorkflowExecutionDetails d USING (TaskWorkflowExecutionId) " &
                "WHERE d.UserId = ? AND ? IN (0, e.WorkflowId) ORDER BY e.TaskWorkflowExecutionId, d.TaskWorkflowExecutionDetailsId", userId, taskWorkFlowId)
        End Function
    End Class
End Namespace
