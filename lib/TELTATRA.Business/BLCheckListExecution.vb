Namespace TELTATRA.Business
    Public Class BLCheckListExecution
        Property ID As Long
        Property ID_CH_tblAgendamentor As Long
        Property ID_Project As Long
        Property ID_ProjectService As Long
        Property ID_PI_Checklist As Long
        Property StartDate As Date?
        Property EndDate As Date?

        Function GetExecutiondata(q As Long, list As Long, id As Long, proj As Integer, serv As Integer, sched As Integer) As List(Of BLCheckListExecution)
            Return DataHelper.Query(Of BLCheckListExecution)("SELECT DISTINCT e.*" & BLCheckListExecutionDetails.Filter, q, list, 0, id, sched, proj, serv)
        End Function

        Function GetAgendamentorChecklistExecution(obj As Integer, list As Integer) As List(Of BLCheckListExecution)
            Return DataHelper.Query(Of BLCheckListExecution)("SELECT e.* FROM ChecklistExecution e JOIN Schedule ON scheduleId = ID_CH_tblAgendamentor WHERE establishmentId = ? AND checklistId = ?", obj, list)
        End Function

        ''' A project service is an object's checklist, known by its first inspection.
        Function GetprojectServiceId(obj As Integer, list As Integer) As Integer
            Return Convert.ToInt32(DataHelper.Scalar("SELECT min(scheduleId) FROM Schedule WHERE establishmentId = ? AND checklistId = ?", obj, list))
        End Function

        ''' Error 1: inspection closed or question not in its checklist.
        Function SaveExecution(sched As Integer, user As Integer, q As Long, scale As Integer, obs As String, risk As Long, action As String, formula As Long, ByRef errorCode As Long, Optional nonConf As String = "", Optional longitude As String = "", Optional lattitude As String = "", Optional ByRef checklistExecutionId As Long = 0) As Long
            Dim e = DataHelper.QueryFirst(Of BLCheckListExecution)("SELECT x.*, scheduleId AS ID_CH_tblAgendamentor, entityId AS ID_Project, (SELECT min(scheduleId) FROM Schedule p WHERE p.establishmentId = s.establishmentId AND p.checklistId = s.checklistId) AS ID_ProjectService, checklistId AS ID_PI_Checklist FROM Schedule s JOIN Establishment USING (establishmentId) JOIN CheckListConfig c ON c.ID_PI_Checklist = checklistId LEFT JOIN ChecklistExecution x ON x.ID_CH_tblAgendamentor = scheduleId WHERE scheduleId = ? AND c.ID = ? AND status IS NOT 'Completed'", sched, q)
            errorCode = If(e Is Nothing, 1, 0)
            If e Is Nothing Then Return 0
            e.StartDate = If(e.StartDate, Date.Now)
            checklistExecutionId = DataHelper.Save("ChecklistExecution", e)
            Dim d = If(BLCheckListExecutionDetails.GetExecutionDetailsdata(q, 0, 0, checklistExecutionId, 0, 0, 0).FirstOrDefault(), New BLCheckListExecutionDetails With {.ID_PI_ChecklistExecution = checklistExecutionId, .ID_PI_ChecklistConfiguration = q})
            d.Scale = scale : d.Observations = obs : d.ID_PI_tblMastRiskFactor = risk : d.CorrectiveAction = action : d.ID_PI_FormulaResultsHeader = formula : d.NonConfirmation = nonConf : d.UserID = user : d.Longitude = longitude : d.Lattitude = lattitude
            Return DataHelper.Save("ChecklistExecutionDetails", d)
        End Function

        Function UpdateChecklistExecutionEndDate(sched As Integer, Optional endDate As Date? = Nothing, Optional list As Long = 0, Optional onlyOpen As Boolean = False) As Boolean
            Return DataHelper.Execute("UPDATE ChecklistExecution SET EndDate = ? WHERE ID_CH_tblAgendamentor = ? AND ? IN (0, ID_PI_Checklist) AND (? = 0 OR EndDate IS NULL)", If(endDate, Date.Now), sched, list, onlyOpen) > 0
        End Function

        Shared Function DeleteAllExecutions(sched As Long, serv As Long, proj As Long, list As Long) As Integer
            For Each t In {"ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution", "ChecklistExecution WHERE ID"}
                DeleteAllExecutions = DataHelper.Execute("DELETE FROM " & t & " IN (SELECT ID FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = ? AND ? IN (0, ID_ProjectService) AND ? IN (0, ID_Project) AND ? IN (0, ID_PI_Checklist))", sched, serv, proj, list)
            Next
        End Function
    End Class
End Namespace
