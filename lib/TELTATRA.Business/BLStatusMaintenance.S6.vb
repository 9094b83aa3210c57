Namespace TELTATRA.Business
    Partial Public Class BLStatusMaintenance
        Shared Function UpdateStatus(scheduleId As Integer, statusId As Integer) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET StatusID = ? WHERE scheduleId = ?", statusId, scheduleId) > 0
        End Function

        Function UpdateScheduleStatus(pAgendamentorId As Integer, pStatusId As Integer) As Boolean
            Return UpdateStatus(pAgendamentorId, pStatusId)
        End Function

        ''' updateType names what pId is: 1 an inspection (its StatusID), 2 an object (its PE status, kept in its history), else a project (its ProjectStatus); of the client (0: any). False where none changed.
        Function UpdateStatusInformation(pId As Long, pStatusId As Integer, updateType As Integer, clientId As Integer) As Boolean
            Dim tableColumnKey = If(updateType = 1, "Schedule SET StatusID = ? WHERE scheduleId", If(updateType = 2, "Establishment SET PEStatusId = ? WHERE establishmentId", "Entity SET ProjectStatus = ? WHERE entityId"))
            If DataHelper.Execute("UPDATE " & tableColumnKey & " = ? AND ? IN (0, clientId)", pStatusId, pId, clientId) = 0 Then Return False
            Return updateType <> 2 OrElse DataHelper.Execute("INSERT INTO PEhistory (PEId, PEStatusId, ChangedDate) VALUES (?, ?, ?)", pId, pStatusId, BaseBusiness.GetCurrentDateTime()) > 0
        End Function

        ''' Reopens the client's (0: any) closed project, or cancelled one where cancelledProject; with idAgendamentor, that closed inspection of its object (0: any) too.
        Function UpdateReopenProjectStatus(loginUserId As Integer, cancelledProject As Boolean, idAgendamentor As Integer?, idProjectService As Integer, idProjectObject As Integer, idProject As Integer, clientId As Integer) As Boolean
            If DataHelper.Execute("UPDATE Entity SET ProjectStatus = NULL WHERE entityId = ? AND ? IN (0, clientId) AND ProjectStatus = CASE WHEN ? THEN 'Cancelled' ELSE 'Closed' END", idProject, clientId, cancelledProject) = 0 Then Return False
            Return Not idAgendamentor.HasValue OrElse DataHelper.Execute("UPDATE Schedule SET status = 'Reopened', UpdatedBy = ? WHERE scheduleId = ? AND status IN ('Completed', 'Cancelled') AND establishmentId IN (SELECT establishmentId FROM Establishment WHERE entityId = ? AND ? IN (0, establishmentId))",
                                                                     loginUserId, idAgendamentor, idProject, idProjectObject) > 0
        End Function
    End Class
End Namespace
