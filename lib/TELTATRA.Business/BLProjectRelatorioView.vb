Namespace TELTATRA.Business
    Public Class BLProjectRelatorioView

    End Class
End Namespace
