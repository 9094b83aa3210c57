Namespace TELTATRA.Business
    ''' Answers given (d: answer a to question q) in inspections s of the period (Nothing: open), question containing the filter; ids 0: any.
    Partial Public Class BLStatistics
        ''' <summary>
        ''' Shared FROM/WHERE tail: detail d, the config row a it chose, a's parent q (LEFT JOIN, so
        ''' parentless answers stay with q NULL), then execution, schedule and object. Its three
        ''' marks are always date from, date to and question filter, and it ends in AND. Missing
        ''' bounds become '' or '9': with DateFrom Nothing an undated inspection ('') passes, while
        ''' with DateFrom set it sorts below the bound and drops out.
        ''' </summary>
        Private Const Answers = " FROM ChecklistExecutionDetails d JOIN CheckListConfig a ON a.ID = ID_PI_ChecklistConfiguration LEFT JOIN CheckListConfig q ON q.ID = a.ParentId JOIN ChecklistExecution e ON e.ID = ID_PI_ChecklistExecution " &
            "JOIN Schedule s ON scheduleId = ID_CH_tblAgendamentor JOIN Establishment USING (establishmentId) WHERE ifnull(date(scheduleDate), '') BETWEEN ifnull(date(?), '') AND ifnull(date(?), '9') AND ifnull(q.Description, '') LIKE ? AND "
        ''' <summary>
        ''' Answers plus the detail's own columns and the schedule, question and answer fields that
        ''' the row types read.
        ''' </summary>
        Private Const Given = "SELECT d.*, scheduleId AS AgendamentorId, scheduleCode AS ReferenceNumber, scheduleDate, q.ID AS QuestionId, q.Description AS Question, a.ID AS AnswerId, a.Description AS Answer" & Answers
        ''' <summary>
        ''' Three more marks, in order: project (entityId), object, checklist. A value of 0 lifts
        ''' each filter.
        ''' </summary>
        Private Const OfChecklist = "? IN (0, entityId) AND ? IN (0, establishmentId) AND ? IN (0, checklistId)"

        ''' Non-conformities: negative answers; the type is the inspection's request type.
        Function GetPagingQuestionAnswersWithReferenceNumber(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, AgendamentorId As Integer, TypeID_PI_TblMastTypes As Integer, DateFrom As Date?, DateTo As Date?) As List(Of QuestionAnswersReferenceNumber)
            ' The values follow the marks: the three of Answers, then AgendamentorId for
            ' scheduleId and the type for requestTypeId. Page gets no sort because the SQL orders
            ' itself.
            Return DataHelper.Page(Of QuestionAnswersReferenceNumber)(Given & "NOT a.IsPositive AND ? IN (0, scheduleId) AND ? IN (0, requestTypeId) ORDER BY scheduleDate, q.SortOrder", pageIndex, pageSize, recordCount, Nothing,
                DateFrom, DateTo, DataHelper.Contains(filterCondition), AgendamentorId, TypeID_PI_TblMastTypes)
        End Function

        Function GetQuestionAnswersWithReferenceNumber(AgendamentorId As Integer, TypeID_PI_TblMastTypes As Integer, DateFrom As Date?, DateTo As Date?) As List(Of QuestionAnswersReferenceNumber)
            ' Page 1 with Integer.MaxValue rows fetches everything; the record count goes into a
            ' literal 0 and is dropped.
            Return GetPagingQuestionAnswersWithReferenceNumber(1, Integer.MaxValue, 0, "", AgendamentorId, TypeID_PI_TblMastTypes, DateFrom, DateTo)
        End Function

        Function GetPagingQuestionAnswersWithDate(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, DateFrom As Date?, DateTo As Date?) As List(Of QuestionAnswersDate)
            ' Grouping by answer and day counts how often each answer was given per day. ORDER BY
            ' 5 refers to the fifth column, ScheduleDate.
            Return DataHelper.Page(Of QuestionAnswersDate)("SELECT q.ID AS QuestionId, q.Description AS Question, a.ID AS AnswerId, a.Description AS Answer, date(scheduleDate) AS ScheduleDate, count(*) AS AnswerCount" & Answers & OfChecklist &
                " GROUP BY a.ID, date(scheduleDate) ORDER BY 5, q.SortOrder, a.SortOrder", pageIndex, pageSize, recordCount, Nothing, DateFrom, DateTo, DataHelper.Contains(filterCondition), pProjectId, pObjectId, pChecklistId)
        End Function

        Function GetQuestionAnswersWithDate(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, DateFrom As Date?, DateTo As Date?) As List(Of QuestionAnswersDate)
            Return GetPagingQuestionAnswersWithDate(1, Integer.MaxValue, 0, "", pProjectId, pObjectId, pChecklistId, DateFrom, DateTo)
        End Function

        Function GetQuestionAnswersWithOutDate(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer) As List(Of QuestionAnswersDate)
            ' With both bounds Nothing, every date passes, undated inspections included.
            Return GetQuestionAnswersWithDate(pProjectId, pObjectId, pChecklistId, Nothing, Nothing)
        End Function

        ''' Nothing unless the detail row gives that answer to that question.
        Function GetCheckListExecutionDetail(pQuestionId As Integer, pAnswerId As Integer, pChecklistDetailId As Integer) As CheckListExecutionDetail
            ' Nothing for both dates and "%" for the filter open up the shared conditions, so only
            ' the three ids decide. ifnull lets "%" match a NULL question too.
            Return DataHelper.QueryFirst(Of CheckListExecutionDetail)(Given & "d.ID = ? AND a.ID = ? AND q.ID = ?", Nothing, Nothing, "%", pChecklistDetailId, pAnswerId, pQuestionId)
        End Function

        Function GetMultipleAnswerWithQuestion(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pQuestionID As Integer, pScheduleDate As Date) As List(Of MutlipleAnswersDetail)
            ' pScheduleDate serves as both bounds, so only that day counts.
            Return DataHelper.Query(Of MutlipleAnswersDetail)(Given & OfChecklist & " AND q.ID = ? ORDER BY a.SortOrder", pScheduleDate, pScheduleDate, "%", pProjectId, pObjectId, pChecklistId, pQuestionID)
        End Function

        ''' <summary>
        ''' Filled by ExecutionCounts, whose column aliases match these names.
        ''' </summary>
        Property ScheduleCount As Integer
        Property ExecutionCount As Integer
        Property AnswerCount As Integer
        Property PositiveCount As Integer
        Property NegativeCount As Integer

        ''' Per answer, the times it was given; pPositiveAnswers Nothing: every answer, else only the positive (or the negative) ones.
        Function GetQuestionAnswersWithCount(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pPositiveAnswers As Boolean?, pDateFrom As Date, pDateTo As Date) As List(Of QuestionAnswers)
            ' With pPositiveAnswers Nothing, ifnull compares IsPositive with itself. A NULL
            ' IsPositive makes that comparison NULL, so such answers fall out either way. The
            ' dates are not nullable here, so the period is always bounded.
            Return DataHelper.Query(Of QuestionAnswers)("SELECT q.ID AS QuestionId, q.Description AS Question, a.ID AS AnswerId, a.Description AS Answer, count(*) AS AnswerCount" & Answers & OfChecklist &
                " AND ifnull(?, a.IsPositive) = a.IsPositive GROUP BY a.ID ORDER BY q.SortOrder, a.SortOrder", pDateFrom, pDateTo, "%", pProjectId, pObjectId, pChecklistId, pPositiveAnswers)
        End Function

        ''' Inspections executed, executions, answers given, and the positive and negative ones among them.
        Function ExecutionCounts(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pDateFrom As Date, pDateTo As Date) As BLStatistics
            ' count(DISTINCT) folds the joined answer rows back into inspections and executions,
            ' and total adds the 0/1 truth values. Example: three answers in one execution, two of
            ' them positive, give 1, 1, 3, 2, 1. total yields 0.0 rather than NULL when no row
            ' matches.
            Return DataHelper.QueryFirst(Of BLStatistics)("SELECT count(DISTINCT scheduleId) AS ScheduleCount, count(DISTINCT e.ID) AS ExecutionCount, count(*) AS AnswerCount, total(a.IsPositive) AS PositiveCount, total(NOT a.IsPositive) AS NegativeCount" & Answers & OfChecklist,
                pDateFrom, pDateTo, "%", pProjectId, pObjectId, pChecklistId)
        End Function

        ''' The questions answered.
        Function GetQuestionIDs(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pDateFrom As Date, pDateTo As Date) As List(Of Long)
            ' q.ID NOT NULL drops answers with no parent question. The rows are read as
            ' QuestionAnswers only to take their QuestionId.
            Return DataHelper.Query(Of QuestionAnswers)("SELECT DISTINCT q.ID AS QuestionId" & Answers & OfChecklist & " AND q.ID NOT NULL ORDER BY q.SortOrder, q.ID", pDateFrom, pDateTo, "%", pProjectId, pObjectId, pChecklistId).Select(Function(answer) answer.QuestionId).ToList()
        End Function

        ''' The answers given with an observation.
        Function GetComments(pProjectId As Integer, pObjectId As Integer, pChecklistId As Integer, pDateFrom As Date, pDateTo As Date) As List(Of Comments)
            ' ifnull lets a NULL observation count as empty, so only non-empty observations are
            ' kept.
            Return DataHelper.Query(Of Comments)(Given & OfChecklist & " AND ifnull(d.Observations, '') <> '' ORDER BY scheduleDate, d.ID", pDateFrom, pDateTo, "%", pProjectId, pObjectId, pChecklistId)
        End Function
    End Class
End Namespace
