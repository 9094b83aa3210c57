Namespace PI.Business
    Partial Public Class BLSchedule
        ''' True where an active activity of the inspection or of its sub-inspections is disagreed.
        Function IsDisagreeInspection(clientId As Integer, parentScheduleId As Integer) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM BPMActivity a JOIN Schedule s ON s.scheduleId = a.ScheduleId WHERE s.clientId = ? AND ? IN (s.scheduleId, s.parentScheduleId) AND a.Disagree = 1 AND a.IsActive = 1", clientId, parentScheduleId) > 0
        End Function
    End Class
End Namespace
