Namespace TELTATRA.Business
    Public Class ChecklistQuestions

    End Class
End Namespace
