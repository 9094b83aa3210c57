Imports TELTATRA.Business

Namespace PI.Feedback.Business
    ''' Feedback on an inspection: a link (guid) to its checklist, and the answers given through it.
    Public Class BLFeedback
        Private Const ScheduleColumns As String = "s.scheduleId, s.scheduleCode, s.checklistId, c.checklistName, l.imageURL "
        Private Const ScheduleTables As String = "Schedule s LEFT JOIN Checklist c ON c.checklistId = s.checklistId LEFT JOIN Client l ON l.clientId = s.clientId "

        Public Sub CreateFeedback(agendamentorCode As String, userId As Integer, clientId As Integer, ByRef agendamentorGuid As String,
                                  ByRef checklistId As Integer, ByRef checklistName As String, ByRef FeedbackURL As String)
            Dim schedule = DataHelper.QueryFirst(Of FeedbackDetail)("SELECT " & ScheduleColumns & "FROM " & ScheduleTables & "WHERE s.scheduleCode = ? AND s.clientId = ?", agendamentorCode, clientId)
            If schedule Is Nothing Then Throw New ArgumentException("Inspection " & agendamentorCode & " not found")
            agendamentorGuid = Insert(Nothing, schedule.scheduleId, userId)
            checklistId = schedule.checklistId
            checklistName = schedule.checklistName
            FeedbackURL = BaseBusiness.GetSetting("FeedbackURL") & agendamentorGuid
        End Sub

        ''' Stores one answer given through a feedback link; Nothing when the link does not exist.
        Public Function SaveFeedback(agendamentorGuid As String, questionId As Long, answerId As Long, userId As Integer, checklistId As Integer, freeTextValue As String) As Long?
            If DataHelper.Scalar("SELECT feedbackId FROM Feedback WHERE agendamentorGuid = ?", agendamentorGuid) Is Nothing Then Return Nothing
            Return DataHelper.Scalar("INSERT INTO FeedbackAnswer (agendamentorGuid, questionId, answerId, userId, checklistId, freeTextValue, createdDate) VALUES (?, ?, ?, ?, ?, ?, ?); SELECT last_insert_rowid()",
                                     agendamentorGuid, questionId, answerId, userId, checklistId, freeTextValue, BaseBusiness.GetCurrentDateTime())
        End Function

        ''' The feedback links of an inspection, by its code, with their answers.
        Public Function FeedbackDetails(projectCode As String) As List(Of FeedbackDetail)
            Return DataHelper.Query(Of FeedbackDetail)("SELECT f.agendamentorGuid, a.questionId, a.answerId, a.freeTextValue, " & ScheduleColumns & "FROM " & ScheduleTables &
                "JOIN Feedback f ON f.scheduleId = s.scheduleId LEFT JOIN FeedbackAnswer a ON a.agendamentorGuid = f.agendamentorGuid WHERE s.scheduleCode = ? ORDER BY f.feedbackId, a.feedbackAnswerId", projectCode)
        End Function

        ''' Opens a private feedback link from a public one, for one person to answer.
        Public Sub GenerateFeedback(publicAgendamentorGuid As String, userId As Integer, ByRef privateAgendamentorGuid As String, ByRef checklistId As Integer,
                                    ByRef checklistName As String, ByRef imageURL As String, ByRef projectCode As String)
            Dim schedule = DataHelper.QueryFirst(Of FeedbackDetail)("SELECT " & ScheduleColumns & "FROM " & ScheduleTables & "WHERE s.scheduleId = (SELECT scheduleId FROM Feedback WHERE agendamentorGuid = ?)", publicAgendamentorGuid)
            If schedule Is Nothing Then Throw New ArgumentException("Feedback link not found")
            privateAgendamentorGuid = Insert(publicAgendamentorGuid, schedule.scheduleId, userId)
            checklistId = schedule.checklistId
            checklistName = schedule.checklistName
            imageURL = schedule.imageURL
            projectCode = schedule.scheduleCode
        End Sub

        Private Function Insert(publicGuid As String, scheduleId As Long, userId As Integer) As String
            Dim agendamentorGuid = Guid.NewGuid().ToString()
            DataHelper.Execute("INSERT INTO Feedback (agendamentorGuid, publicGuid, scheduleId, userId, createdDate) VALUES (?, ?, ?, ?, ?)",
                               agendamentorGuid, publicGuid, scheduleId, userId, BaseBusiness.GetCurrentDateTime())
            Return agendamentorGuid
        End Function
    End Class

    Public Class FeedbackDetail
        Public Property agendamentorGuid As String
        Public Property scheduleId As Long
        Public Property scheduleCode As String
        Public Property checklistId As Integer
        Public Property checklistName As String
        Public Property imageURL As String
        Public Property questionId As Long?
        Public Property answerId As Long?
        Public Property freeTextValue As String
    End Class
End Namespace
