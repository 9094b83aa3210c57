Namespace TELTATRA.Business
    Public Class BLRelatorioSubTemplate

    End Class
End Namespace
