Namespace TELTATRA.Business
    Public Class BLProductSettings

    End Class
End Namespace
