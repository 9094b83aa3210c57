Namespace TELTATRA.Business
    Public Class ExecutionDetailsList

    End Class
End Namespace
