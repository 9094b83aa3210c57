Namespace TELTATRA.Business
    Partial Public Class BLStatistics
        Property ScheduleCount As Integer
        Property ExecutionCount As Integer
        Property AnswerCount As Integer
        Property PositiveCount As Integer
        Property NegativeCount As Integer

        ''' Per answer, the times it was given; pPositiveAnswers Nothing: every answer, else only the positive (or the negative) ones.
        Function GetQuestionAnswersWithCount(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pPositiveAnswers As Boolean?, pDateFrom As Date, pDateTo As Date) As List(Of QuestionAnswers)
            Return DataHelper.Query(Of QuestionAnswers)("SELECT q.ID AS QuestionId, q.Description AS Question, a.ID AS AnswerId, a.Description AS Answer, count(*) AS AnswerCount" & Answers & OfChecklist &
                " AND ifnull(?, a.IsPositive) = a.IsPositive GROUP BY a.ID ORDER BY q.SortOrder, a.SortOrder", pDateFrom, pDateTo, "%", pProjectId, pObjectId, pChecklistId, pPositiveAnswers)
        End Function

        ''' Inspections executed, executions, answers given, and the positive and negative ones among them.
        Function ExecutionCounts(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pDateFrom As Date, pDateTo As Date) As BLStatistics
            Return DataHelper.QueryFirst(Of BLStatistics)("SELECT count(DISTINCT scheduleId) AS ScheduleCount, count(DISTINCT e.ID) AS ExecutionCount, count(*) AS AnswerCount, total(a.IsPositive) AS PositiveCount, total(NOT a.IsPositive) AS NegativeCount" & Answers & OfChecklist,
                pDateFrom, pDateTo, "%", pProjectId, pObjectId, pChecklistId)
        End Function

        ''' The questions answered.
        Function GetQuestionIDs(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pDateFrom As Date, pDateTo As Date) As List(Of Long)
            Return DataHelper.Query(Of QuestionAnswers)("SELECT DISTINCT q.ID AS QuestionId" & Answers & OfChecklist & " AND q.ID NOT NULL ORDER BY q.SortOrder, q.ID", pDateFrom, pDateTo, "%", pProjectId, pObjectId, pChecklistId).Select(Function(answer) answer.QuestionId).ToList()
        End Function

        ''' The answers given with an observation.
        Function GetComments(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pDateFrom As Date, pDateTo As Date) As List(Of Comments)
            Return DataHelper.Query(Of Comments)(Given & OfChecklist & " AND ifnull(d.Observations, '') <> '' ORDER BY scheduleDate, d.ID", pDateFrom, pDateTo, "%", pProjectId, pObjectId, pChecklistId)
        End Function
    End Class
End Namespace
