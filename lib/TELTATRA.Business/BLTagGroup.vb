Namespace TELTATRA.Business
    Public Class BLTagGroup

    End Class
End Namespace
