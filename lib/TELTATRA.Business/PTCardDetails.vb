Namespace TELTATRA.Business
    Public Class PTCardDetails

    End Class
End Namespace
