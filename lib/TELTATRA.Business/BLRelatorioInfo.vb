Namespace TELTATRA.Business
    Public Class BLRelatorioInfo

    End Class
End Namespace
