Namespace TELTATRA.Business
    Public Class QuestionAnswers

    End Class
End Namespace
