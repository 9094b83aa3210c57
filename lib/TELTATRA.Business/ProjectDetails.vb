Namespace TELTATRA.Business
    Public Class ProjectDetails

    End Class
End Namespace
