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

        Property ScheduleId As Long
        Property ScheduleCode As String
        Property ScheduleDate As Date?
        Property ObjectName As String
        Property Question As String
        Property Answer As String
        Property Observations As String

        ''' The inspections s of the project, object and checklist (0: any) with their answers d to the answers a of the questions q.
        Private Const Inspections = " FROM Schedule s JOIN Establishment o USING (establishmentId) LEFT JOIN ChecklistExecution e ON e.ID_CH_tblAgendamentor = s.scheduleId LEFT JOIN ChecklistExecutionDetails d ON d.ID_PI_ChecklistExecution = e.ID " &
            "LEFT JOIN CheckListConfig a ON a.ID = d.ID_PI_ChecklistConfiguration LEFT JOIN CheckListConfig q ON q.ID = a.ParentId WHERE ? IN (0, o.entityId) AND ? IN (0, s.establishmentId) AND ? IN (0, s.checklistId) AND "

        ''' Each inspection dated in the period with its answers counted; pType 1: only the open ones, 2: only the completed ones, else all. ErrorCode 4 where there is none.
        Shared Function GetScheduleReport(pProjectBasicsId As Long, pProjectObjectId As Long, pCheckListId As Long, pType As Integer, pFromDate As Date?, pToDate As Date?, ByRef ErrorCode As Integer) As List(Of ReportSchedule)
            GetScheduleReport = DataHelper.Query(Of ReportSchedule)("SELECT s.scheduleId, s.scheduleCode, s.scheduleDate, o.establishmentName AS ObjectName, s.status, count(d.ID) AS AnswerCount" & Inspections &
                "date(s.scheduleDate) BETWEEN date(?) AND date(?) AND CASE ? WHEN 1 THEN s.status IS NOT 'Completed' WHEN 2 THEN s.status IS 'Completed' ELSE 1 END GROUP BY s.scheduleId ORDER BY s.scheduleDate", pProjectBasicsId, pProjectObjectId, pCheckListId, pFromDate, pToDate, pType)
            ErrorCode = If(GetScheduleReport.Count = 0, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
        End Function

        ''' The observations written with the answers to the question.
        Shared Function GetCommentsFromExecutionForQuestion(pProjectBasicsId As Long, pProjectObjectId As Long, pCheckListId As Long, pQuestionId As Long) As List(Of ReportSchedule)
            Return DataHelper.Query(Of ReportSchedule)("SELECT s.scheduleId, s.scheduleCode, s.scheduleDate, o.establishmentName AS ObjectName, s.status, q.Description AS Question, a.Description AS Answer, d.Observations" & Inspections &
                "q.ID = ? AND ifnull(d.Observations, '') <> '' ORDER BY s.scheduleDate, d.ID", pProjectBasicsId, pProjectObjectId, pCheckListId, pQuestionId)
        End Function
    End Class
End Namespace
