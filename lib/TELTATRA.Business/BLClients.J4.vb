Namespace TELTATRA.Business
    Partial Public Class BLClients
        ''' The client of the inspection the answer belongs to; 0 where there is none.
        Function GetClientIdbyExecutionDetailId(executionDetailsId As Long) As Integer
            Return CInt(If(DataHelper.Scalar("SELECT clientId FROM Schedule JOIN ChecklistExecution e ON e.ID_CH_tblAgendamentor = scheduleId JOIN ChecklistExecutionDetails d ON d.ID_PI_ChecklistExecution = e.ID WHERE d.ID = ?", executionDetailsId), 0))
        End Function
    End Class
End Namespace
