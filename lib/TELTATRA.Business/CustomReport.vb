Namespace TELTATRA.Business
    Public Class CustomReport

    End Class
End Namespace
