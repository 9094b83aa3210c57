Namespace TELTATRA.Business
    Public Class QuestionAnswersReferenceNumber

    End Class
End Namespace
