Namespace TELTATRA.Business
    Public Class BLEnterprise

    End Class
End Namespace
