Namespace PI.Business
    Partial Public Class BLSchedule
        ''' The technician takes the client's inspection that has no date yet: it is his, scheduled now. Nothing where the client has no such inspection.
        Function UpdateUnScheduledStatus(clientId As Integer, scheduleId As Integer, technicoId As Integer) As PI.Entity.Schedule
            DataHelper.Execute("UPDATE Schedule SET inspectorId = ?, scheduleDate = ?, status = 'Scheduled' WHERE scheduleId = ? AND clientId = ? AND scheduleDate IS NULL", technicoId, TELTATRA.Business.BaseBusiness.GetCurrentDateTime(), scheduleId, clientId)
            Return DataHelper.QueryFirst(Of PI.Entity.Schedule)("SELECT * FROM Schedule WHERE scheduleId = ? AND clientId = ?", scheduleId, clientId)
        End Function
    End Class
End Namespace
