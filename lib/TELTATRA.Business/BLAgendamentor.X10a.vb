Namespace TELTATRA.Business
    Partial Public Class BLAgendamentor
        ''' The re-inspections listed that have not started go.
        Function RemoveReInspection(userId As Integer, scheduleIds As List(Of Integer)) As Boolean
            Return Remove(userId, "parentScheduleId > 0 AND scheduleId IN (SELECT value FROM json_each(?))", "[" & String.Join(",", scheduleIds) & "]") > 0
        End Function
    End Class
End Namespace
