Namespace TELTATRA.Business
    Public Class BLGerarRelatorio

    End Class
End Namespace
