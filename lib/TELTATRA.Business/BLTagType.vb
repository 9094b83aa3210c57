Namespace TELTATRA.Business
    Public Class BLTagType

    End Class
End Namespace
