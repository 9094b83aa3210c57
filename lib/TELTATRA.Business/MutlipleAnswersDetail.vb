Namespace TELTATRA.Business
    Public Class MutlipleAnswersDetail

    End Class
End Namespace
