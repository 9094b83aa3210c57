Namespace TELTATRA.Business
    ''' An inspection's answers counted: a negative answer records a non-conformity; a critical question is one of a critical combination.
    Public Class InspectionStatistics
        Property ScheduleId As Long
        Property ChecklistId As Long
        ''' <summary>
        ''' Count of the checklist's configuration rows that no row names as its ParentId.
        ''' </summary>
        Property QuestionCount As Integer
        ''' <summary>
        ''' Distinct question configurations that have at least one answer.
        ''' </summary>
        Property ExecutedQuestionCount As Integer
        Property CriticalNegativeCount As Integer
        Property NonCriticalNegativeCount As Integer
        Property Price As Decimal
        Property Observation As String
        Property InspectionDate As Date?
        Property SystemResult As String
        ''' <summary>
        ''' Result is the stored InspectionResult; Read falls back to SystemResult when it is null.
        ''' </summary>
        Property Result As String

        ''' <summary>
        ''' A null NonConfirmation counts as empty, so only a non-empty one makes the answer
        ''' negative.
        ''' </summary>
        Friend Const Negative = "ifnull(d.NonConfirmation, '') <> ''"
        ''' <summary>
        ''' Critical when the answer's configuration id appears in any CriticalCombinationsDetails
        ''' row.
        ''' </summary>
        Friend Const Critical = "d.ID_PI_ChecklistConfiguration IN (SELECT ChecklistConfigId FROM CriticalCombinationsDetails)"
        ''' The inspection s (scheduleId ?), its executions e, answers d and their questions c.
        Friend Const Answers = " FROM Schedule s LEFT JOIN ChecklistExecution e ON e.ID_CH_tblAgendamentor = s.scheduleId LEFT JOIN ChecklistExecutionDetails d ON d.ID_PI_ChecklistExecution = e.ID LEFT JOIN CheckListConfig c ON c.ID = d.ID_PI_ChecklistConfiguration WHERE s.scheduleId = ?"

        ''' Questions: the checklist's leaf nodes. System result: F with a critical negative answer, else P with any negative one, else A.
        Friend Shared Function Read(Of T As {InspectionStatistics, New})(scheduleId As Long) As T
            ' ifnull(ParentId, 0) is needed because a NULL in a NOT IN list would make the test
            ' exclude every row. The date is ApprovedDate, else the latest execution EndDate. The
            ' LEFT JOINs keep an inspection with no answers: its counts and sums are then 0. GROUP
            ' BY gives one row per existing schedule and none for a missing one.
            Dim statistics = DataHelper.QueryFirst(Of T)("SELECT s.scheduleId AS ScheduleId, s.checklistId AS ChecklistId, s.price AS Price, s.Observation, s.InspectionResult AS Result, coalesce(s.ApprovedDate, max(e.EndDate)) AS InspectionDate, " &
                "(SELECT count(*) FROM CheckListConfig q WHERE q.ID_PI_Checklist = s.checklistId AND q.ID NOT IN (SELECT ifnull(ParentId, 0) FROM CheckListConfig)) AS QuestionCount, count(DISTINCT d.ID_PI_ChecklistConfiguration) AS ExecutedQuestionCount, " &
                "sum(" & Negative & " AND " & Critical & ") AS CriticalNegativeCount, sum(" & Negative & " AND NOT " & Critical & ") AS NonCriticalNegativeCount" & Answers & " GROUP BY s.scheduleId", scheduleId)
            If statistics Is Nothing Then Return Nothing
            ' For example, 1 critical and 3 other negatives give F; 0 critical and 2 other give P;
            ' none at all give A.
            statistics.SystemResult = If(statistics.CriticalNegativeCount > 0, "F", If(statistics.NonCriticalNegativeCount > 0, "P", "A"))
            statistics.Result = If(statistics.Result, statistics.SystemResult)
            Return statistics
        End Function

        Function GetInspectionStatistics(inspectionID As Long) As InspectionStatistics
            ' Reads with the base type, so no clone or validity fields are filled.
            Return Read(Of InspectionStatistics)(inspectionID)
        End Function

        ''' The critical questions answered negatively.
        Function GetInspectionResult(scheduleId As Long, ByRef ExecutedQuestionCount As Integer, ByRef ExecutedCriticalNegativeCount As Integer, ByRef ExecutedNonCriticalNegativeCount As Integer, ByRef price As Decimal, ByRef observation As String, ByRef systemResult As String, ByRef inspectionDate As Date) As List(Of CriticalQuestion)
            ' A missing inspection yields a fresh object: counts and price 0, strings Nothing, and
            ' SystemResult Nothing, since Read never computed it.
            Dim statistics = If(GetInspectionStatistics(scheduleId), New InspectionStatistics)
            ExecutedQuestionCount = statistics.ExecutedQuestionCount
            ExecutedCriticalNegativeCount = statistics.CriticalNegativeCount
            ExecutedNonCriticalNegativeCount = statistics.NonCriticalNegativeCount
            price = statistics.Price
            observation = statistics.Observation
            systemResult = statistics.SystemResult
            ' A missing date becomes Date's default, its minimum value.
            inspectionDate = statistics.InspectionDate.GetValueOrDefault()
            ' Uses the same joins and the same Negative and Critical conditions as
            ' CriticalNegativeCount, so for an existing inspection the list has as many rows as
            ' that count.
            Return DataHelper.Query(Of CriticalQuestion)("SELECT c.ID AS QuestionId, c.Description, d.NonConfirmation, d.Observations" & Answers & " AND " & Negative & " AND " & Critical & " ORDER BY c.SortOrder", scheduleId)
        End Function
    End Class
End Namespace
