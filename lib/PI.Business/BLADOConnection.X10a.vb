Namespace PI.Business
    Partial Public Class BLADOConnection
        ''' Puts the clone inspections listed (ids separated by commas) on hold (1) or takes them off (0).
        Function UpdateHoldCloneInspection(userId As Integer, agendamentorIds As String, onHold As Integer) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET OnHold = ?, UpdatedBy = ? WHERE parentScheduleId > 0 AND scheduleId IN (SELECT value FROM json_each('[' || ? || ']'))", onHold, userId, agendamentorIds) > 0
        End Function
    End Class
End Namespace
