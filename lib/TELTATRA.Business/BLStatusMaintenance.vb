Namespace TELTATRA.Business
    Public Class BLStatusMaintenance
        ''' Cancels an open inspection of the client (0: any), noting why, by whom and when; isCancelled False brings a cancelled one back. False where none changed.
        Function UpdateCancelledAgendamentors(scheduleId As Long, reason As String, userId As Long, clientId As Integer, isCancelled As Boolean) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET status = CASE WHEN ? THEN 'Cancelled' END, cancelReason = ?, cancelledBy = ?, cancelledDate = ? WHERE scheduleId = ? AND ? IN (0, clientId) AND status IS NOT 'Completed' AND (status IS 'Cancelled') <> ?",
                                      isCancelled, reason, userId, BaseBusiness.GetCurrentDateTime(), scheduleId, clientId, isCancelled) > 0
        End Function

        ''' Sets the lifecycle state the inspection shows once concluded.
        Function UpdateInspectionClosedStatus(technicianId As Integer, scheduleId As Integer, lifecycle As BLClients.ClosedInspectionLifecycle) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET Lifecycle = ?, UpdatedBy = ? WHERE scheduleId = ?", lifecycle, technicianId, scheduleId) > 0
        End Function

        ''' Sets the status of the inspection (no id: the technician's of the object) where the condition holds and notes it in StatusHistory.
        Private Shared Function ChangeStatus(status As String, condition As String, agendamentorId As Integer?, projServiceId As Long, projectId As Long, projectObjectId As Long, technicoId As Long, ByRef strMsg As String) As Boolean
            Dim changed = DataHelper.Execute("UPDATE Schedule SET status = ?, UpdatedBy = ? WHERE " & condition & " AND (scheduleId = ? OR ? IS NULL AND establishmentId = ? AND inspectorId = ?)", status, technicoId, agendamentorId, agendamentorId, projectObjectId, technicoId)
            strMsg = If(changed = 0, "RecordNotFound", "Execution" & status)
            If changed > 0 Then DataHelper.Execute("INSERT INTO StatusHistory (ProjectId, ProjectObjectId, ProjectServiceId, AgendamentorId, TechnicoId, Status, ChangedDate) VALUES (?, ?, ?, ?, ?, ?, ?)",
                                                   projectId, projectObjectId, projServiceId, agendamentorId, technicoId, status, BaseBusiness.GetCurrentDateTime())
            Return changed > 0
        End Function

        Shared Function CompleteExecution(p_AgendamentorID As Integer?, ProjServiceId As Long, ProjectId As Long, ProjectObjectId As Long, TechnicoId As Long, ByRef strMsg As String) As Boolean
            Return ChangeStatus("Completed", "ifnull(status, '') NOT IN ('Completed', 'Cancelled')", p_AgendamentorID, ProjServiceId, ProjectId, ProjectObjectId, TechnicoId, strMsg)
        End Function

        Shared Function ReopenExecution(p_AgendamentorID As Integer?, ProjServiceId As Long, ProjectId As Long, ProjectObjectId As Long, TechnicoId As Long, ByRef strMsg As String) As Boolean
            Return ChangeStatus("Reopened", "status = 'Completed'", p_AgendamentorID, ProjServiceId, ProjectId, ProjectObjectId, TechnicoId, strMsg)
        End Function

        Shared Function UpdateReportGeneratedStatus(ID_PI_ChecklistExecution As Long) As Boolean
            Return DataHelper.Execute("UPDATE ChecklistExecution SET ReportGenerationDate = ? WHERE ID = ?", BaseBusiness.GetCurrentDateTime(), ID_PI_ChecklistExecution) > 0
        End Function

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
