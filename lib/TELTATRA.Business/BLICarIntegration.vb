Namespace TELTATRA.Business
    Public Class BLICarIntegration

    End Class
End Namespace
