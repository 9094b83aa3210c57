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
    End Class
End Namespace
