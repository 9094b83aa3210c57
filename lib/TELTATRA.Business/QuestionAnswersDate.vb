Namespace TELTATRA.Business
    ''' <summary>
    ''' The QuestionAnswers fields plus a ScheduleDate, which may be Nothing.
    ''' </summary>
    Public Class QuestionAnswersDate
        Property QuestionId As Long
        Property Question As String
        Property AnswerId As Long
        Property Answer As String
        Property ScheduleDate As Date?
        Property AnswerCount As Integer
    End Class
End Namespace
