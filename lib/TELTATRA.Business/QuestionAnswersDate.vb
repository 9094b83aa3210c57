Namespace TELTATRA.Business
    Public Class QuestionAnswersDate

    End Class
End Namespace
