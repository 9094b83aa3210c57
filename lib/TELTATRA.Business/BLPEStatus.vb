Namespace TELTATRA.Business
    Public Class BLPEStatus

    End Class
End Namespace
