Namespace TELTATRA.Business
    Public Class BLStaticContent

    End Class
End Namespace
