Namespace TELTATRA.Business.CHReports
    ''' Inspections per status, with the answers given in them.
    Partial Public Class ReportSchedule
        Property Status As String
        Property ScheduleCount As Integer
        Property AnswerCount As Integer

        ''' Each id not 0 narrows the inspections: project (entity), object, checklist, technician.
        Shared Function GetOverAllScheduleReport(pProjectBasicsId As Long, pProjectObjectId As Long, pCheckListId As Long, pTechnicoId As Long) As List(Of ReportSchedule)
            Return DataHelper.Query(Of ReportSchedule)("SELECT s.status AS Status, count(DISTINCT s.scheduleId) AS ScheduleCount, count(d.ID) AS AnswerCount FROM Schedule s JOIN Establishment o USING (establishmentId) " &
                "LEFT JOIN ChecklistExecution e ON e.ID_CH_tblAgendamentor = s.scheduleId LEFT JOIN ChecklistExecutionDetails d ON d.ID_PI_ChecklistExecution = e.ID " &
                "WHERE ? IN (0, o.entityId) AND ? IN (0, s.establishmentId) AND ? IN (0, s.checklistId) AND ? IN (0, s.inspectorId) GROUP BY s.status ORDER BY s.status", pProjectBasicsId, pProjectObjectId, pCheckListId, pTechnicoId)
        End Function
    End Class
End Namespace
