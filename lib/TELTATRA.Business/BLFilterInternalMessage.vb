Namespace TELTATRA.Business
    Public Class BLFilterInternalMessage

    End Class
End Namespace
