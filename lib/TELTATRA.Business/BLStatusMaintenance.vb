Namespace TELTATRA.Business
    Public Class BLStatusMaintenance
        ''' Cancels an open inspection of the client (0: any), noting why, by whom and when; isCancelled False brings a cancelled one back. False where none changed.
        Function UpdateCancelledAgendamentors(scheduleId As Long, reason As String, userId As Long, clientId As Integer, isCancelled As Boolean) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET status = CASE WHEN ? THEN 'Cancelled' END, cancelReason = ?, cancelledBy = ?, cancelledDate = ? WHERE scheduleId = ? AND ? IN (0, clientId) AND status IS NOT 'Completed' AND (status IS 'Cancelled') <> ?",
                                      isCancelled, reason, userId, BaseBusiness.GetCurrentDateTime(), scheduleId, clientId, isCancelled) > 0
        End Function
    End Class
End Namespace
