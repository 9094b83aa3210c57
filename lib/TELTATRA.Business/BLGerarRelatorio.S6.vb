Namespace TELTATRA.Business
    Partial Public Class BLGerarRelatorio
        ''' Reopens the completed inspection for its report to be made again, noting who and when; False where it is not completed.
        Function InsertRptGenerationInReopen(scheduleId As Integer, pCreatorUserId As Integer) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET status = 'Reopened', UpdatedBy = ? WHERE scheduleId = ? AND status = 'Completed'", pCreatorUserId, scheduleId) > 0 AndAlso
                DataHelper.Execute("INSERT INTO ReopenHistory (ScheduleId, UserId, ReopenDate) VALUES (?, ?, ?)", scheduleId, pCreatorUserId, BaseBusiness.GetCurrentDateTime()) > 0
        End Function
    End Class
End Namespace
