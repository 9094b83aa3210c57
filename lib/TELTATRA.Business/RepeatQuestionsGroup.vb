Namespace TELTATRA.Business
    Public Class RepeatQuestionsGroup

    End Class
End Namespace
