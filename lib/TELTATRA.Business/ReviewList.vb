Namespace TELTATRA.Business
    Public Class ReviewList

    End Class
End Namespace
