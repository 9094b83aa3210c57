Imports PI.Entity

Namespace PI.Business
    ''' A client's task workflows (table TaskWorkFlow): the task type an answer raises.
    Public Class BLTaskWorkFlow
        Inherits TELTATRA.Business.IdRecord(Of PI.Entity.TaskWorkFlow)

        Function GetAllTaskWorkFlow(clientId As Integer) As List(Of PI.Entity.TaskWorkFlow)
            Return Rows("ClientId = ? ORDER BY Description", clientId)
        End Function

        ''' The latest task raised on the answer; Nothing when none.
        Function GetTaskId(checklistExecutionDetailId As Long) As PI.Entity.TaskWorkFlow
            Return DataHelper.QueryFirst(Of PI.Entity.TaskWorkFlow)("SELECT ID AS TaskId, Title AS Description FROM TM_Task WHERE ID_PI_ChecklistExecutionDetails = ? ORDER BY ID DESC", checklistExecutionDetailId)
        End Function

        ''' 0 where no workflow names the answer.
        Function GetTaskType(answerId As Long) As Integer
            Return Convert.ToInt32(If(DataHelper.Scalar("SELECT TaskTypeId FROM TaskWorkFlow WHERE AnswerId = ?", answerId), 0))
        End Function

        ''' The attribute states at the workflow step and status (each 0: any) set for the user or for every one (0); without a step,
        ''' those of the steps the user holds in the task workflow (0: any).
        Function GetWorkFlowStatusAttributesByUserID(userId As Long, taskWorkflowId As Long, Optional taskWorkFlowDetailsId As Long = 0, Optional statusId As Long = 0) As List(Of TaskWorkFlowDetailsAttributesStatus)
            Return DataHelper.Query(Of TaskWorkFlowDetailsAttributesStatus)("SELECT * FROM TaskWorkFlowDetailsAttributesStatus WHERE ? IN (0, TaskWorkFlowDetailsId) AND ? IN (0, StatusId) AND UserId IN (0, ?) AND (? <> 0 OR TaskWorkFlowDetailsId IN " &
                "(SELECT d.WorkflowActivityId FROM TaskWorkflowExecutionDetails d JOIN TaskWorkflowExecution e USING (TaskWorkflowExecutionId) WHERE d.UserId = ? AND ? IN (0, e.WorkflowId))) ORDER BY TaskWorkFlowDetailsId, StatusId, AttributeName, UserId DESC",
                taskWorkFlowDetailsId, statusId, userId, taskWorkFlowDetailsId, userId, taskWorkflowId)
        End Function

        ''' The task workflow runs (of the workflow, 0: any) with the activities the user holds in them.
        Function GetTaskWorkFlowByUserId(userId As Long, taskWorkFlowId As Long) As List(Of TaskWorkFlow)
            Return DataHelper.Query(Of TaskWorkFlow)("SELECT e.*, d.TaskWorkflowExecutionDetailsId, d.WorkflowActivityId, d.TaskId, d.UserId, d.ActivityName, d.Status FROM TaskWorkflowExecution e JOIN TaskWorkflowExecutionDetails d USING (TaskWorkflowExecutionId) " &
                "WHERE d.UserId = ? AND ? IN (0, e.WorkflowId) ORDER BY e.TaskWorkflowExecutionId, d.TaskWorkflowExecutionDetailsId", userId, taskWorkFlowId)
        End Function
    End Class
End Namespace
