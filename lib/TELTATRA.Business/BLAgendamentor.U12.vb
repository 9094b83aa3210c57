Namespace TELTATRA.Business
    Partial Public Class BLAgendamentor
        ''' Started once the inspection has an execution with a start date, or (status given) once it has that status.
        Function IsExecutionStarted(scheduleId As Integer, Optional inspectionStatus As StatusInformation = Nothing) As Boolean
            Return CInt(DataHelper.Scalar("SELECT (SELECT count(*) FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = ? AND StartDate IS NOT NULL) + (SELECT count(*) FROM Schedule WHERE scheduleId = ? AND status = ?)", scheduleId, scheduleId, inspectionStatus?.Status)) > 0
        End Function
    End Class
End Namespace
