Imports PI.Entity.Transactions

Namespace PI.Business
    Public Class BLSchedule
        Public Function GetScheduleDetailsbyIdForTransactions(scheduleId As Long, clientId As Integer) As Schedule
            Return DataHelper.QueryFirst(Of Schedule)("SELECT * FROM Schedule WHERE scheduleId = ? AND clientId = ?", scheduleId, clientId)
        End Function
    End Class
End Namespace
