Imports PI.Entity

Namespace PI.Business
    Public Class BLTaskWorkFlow
        ''' The attributes' states at the workflow step in the status, those set for the user and task or for every one (0).
        Function GetWorkFlowStatusAttributesByUserID(userId As Long, taskId As Long, taskWorkFlowDetailsId As Long, statusId As Long) As List(Of TaskWorkFlowDetailsAttributesStatus)
            Return DataHelper.Query(Of TaskWorkFlowDetailsAttributesStatus)("SELECT * FROM TaskWorkFlowDetailsAttributesStatus WHERE TaskWorkFlowDetailsId = ? AND StatusId = ? AND UserId IN (0, ?) AND TaskId IN (0, ?) ORDER BY AttributeName, UserId DESC",
                taskWorkFlowDetailsId, statusId, userId, taskId)
        End Function
    End Class
End Namespace
