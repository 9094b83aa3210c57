Namespace TELTATRA.Business
    Public Class BLQuantityRelease

    End Class
End Namespace
