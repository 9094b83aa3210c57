Namespace TELTATRA.Business
    Public Class BLRelatorioService

    End Class
End Namespace
