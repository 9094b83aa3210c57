Namespace TELTATRA.Business
    Partial Public Class BLStatusMaintenance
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
    End Class
End Namespace
