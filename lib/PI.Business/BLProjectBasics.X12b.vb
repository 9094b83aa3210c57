Namespace PI.Business
    Partial Public Class BLProjectBasics
        ''' Cancels the client's project with the reason, its open inspections and its activities; False where the client has no such project.
        Function SaveCancelProject(projectId As Long, userId As Integer, reason As String, clientId As Integer, verticalId As Integer) As Boolean
            Dim cancelledDate = TELTATRA.Business.BaseBusiness.GetCurrentDateTime()
            If DataHelper.Execute("UPDATE Entity SET ProjectStatus = 'Cancelled', CancelReason = ?, CancelledBy = ?, CancelledDate = ? WHERE entityId = ? AND clientId = ?", reason, userId, cancelledDate, projectId, clientId) = 0 Then Return False
            DataHelper.Execute("UPDATE Schedule SET status = 'Cancelled', cancelReason = ?, cancelledBy = ?, cancelledDate = ? WHERE status IS NOT 'Completed' AND scheduleId IN (SELECT ScheduleId FROM BPMActivity WHERE ProjectId = ?); UPDATE BPMActivity SET IsActive = 0 WHERE ProjectId = ?",
                               reason, userId, cancelledDate, projectId, projectId)
            Return True
        End Function
    End Class
End Namespace
