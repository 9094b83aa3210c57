Namespace PI.Business
    Partial Public Class BLBPMDefinition
        ''' The inspector accepts (acceptanceState 1) or rejects the open inspections of the client's project; a reschedule date moves them. False (errorMessage RecordNotFound) where none changed.
        Function SendForScheduleAcceptance(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, projectId As Long, acceptanceState As Integer, observation As String, ByRef errorMessage As String, rescheduleDate As Date?) As Boolean
            Dim changed = DataHelper.Execute("UPDATE Schedule SET status = ?, Observation = ?, scheduleDate = ifnull(?, scheduleDate), UpdatedBy = ? WHERE status IS NOT 'Completed' AND scheduleId IN (SELECT a.ScheduleId FROM BPMActivity a JOIN Entity e ON e.entityId = a.ProjectId WHERE a.ProjectId = ? AND e.clientId = ?)",
                                             If(acceptanceState = 1, "Accepted", "Rejected"), observation, rescheduleDate, userId, projectId, clientId)
            errorMessage = If(changed = 0, "RecordNotFound", String.Empty)
            Return changed > 0
        End Function
    End Class
End Namespace
