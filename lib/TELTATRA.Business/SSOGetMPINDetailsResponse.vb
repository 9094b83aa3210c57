Namespace TELTATRA.Business
    Public Class SSOGetMPINDetailsResponse

    End Class
End Namespace
