Namespace TELTATRA.Business
    Public Class BLInternalMessaging

    End Class
End Namespace
