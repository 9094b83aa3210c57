Namespace TELTATRA.Business
    Public Class BLProjectRelatorio

    End Class
End Namespace
