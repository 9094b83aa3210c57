Namespace TELTATRA.Business
    Public Class BLVersionManagement

    End Class
End Namespace
