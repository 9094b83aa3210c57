Namespace TELTATRA.Business
    Public Class ChecklistAnswers

    End Class
End Namespace
