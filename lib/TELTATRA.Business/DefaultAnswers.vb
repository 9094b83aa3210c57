Namespace TELTATRA.Business
    Public Class DefaultAnswers

    End Class
End Namespace
