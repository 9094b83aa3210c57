Namespace PI.Business
    ''' The workflow (BPM) activities of inspections (table BPMActivity).
    Partial Public Class BLBPMDefinition
        Private Const Change = "UPDATE BPMActivity SET StatusCode = ?, Comments = ifnull(?, Comments), UpdatedBy = ?, UpdatedDate = ? WHERE ID = ?"
        Private Const Deactivate = "UPDATE BPMActivity SET IsActive = 0 WHERE ID = ?"

        Function UpdateExecutionActivity(statusCode As String, activityId As Long, Optional comments As String = Nothing, Optional userId As Integer = 0) As Boolean
            Return DataHelper.Execute(Change, statusCode, comments, userId, TELTATRA.Business.BaseBusiness.GetCurrentDateTime(), activityId) > 0
        End Function

        ''' activityId 0: all the inspection's activities.
        Function updateDisgaree(activityId As Long, userId As Integer, disagree As Boolean, scheduleId As Integer) As Integer
            Return DataHelper.Execute("UPDATE BPMActivity SET Disagree = ?, UpdatedBy = ? WHERE ScheduleId = ? AND ? IN (0, ID)", disagree, userId, scheduleId, activityId)
        End Function

        Function GetActivityComments(activityId As Long) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT Comments FROM BPMActivity WHERE ID = ?", activityId))
        End Function

        ''' The activity takes the status; the inactive one is ended.
        Function updateReportSubmission(statusCode As String, activityId As Long, comments As String, userId As Integer, inactiveActivityId As Long) As Boolean
            DataHelper.Execute(Deactivate, inactiveActivityId)
            Return UpdateExecutionActivity(statusCode, activityId, comments, userId)
        End Function

        ''' Both activities take the status, the inactive one is ended; returns the activities changed.
        Function RejectByReviewAll(activityId As Long, statusCode As String, reviewAllActivityId As Long, userId As Integer, comments As String, inactiveActivityId As Long) As Integer
            DataHelper.Execute(Deactivate, inactiveActivityId)
            Return {activityId, reviewAllActivityId}.Count(Function(id) UpdateExecutionActivity(statusCode, id, comments, userId))
        End Function
    End Class
End Namespace
