Namespace TELTATRA.Business
    Public Class ProjectObjectDetails

    End Class
End Namespace
