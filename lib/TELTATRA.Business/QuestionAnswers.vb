Namespace TELTATRA.Business
    ''' <summary>
    ''' A question with one of its answers and that answer's count; GetQuestionAnswersWithCount
    ''' returns these.
    ''' </summary>
    Public Class QuestionAnswers
        Property QuestionId As Long
        Property Question As String
        Property AnswerId As Long
        Property Answer As String
        Property AnswerCount As Integer
    End Class
End Namespace
