Namespace TELTATRA.Business
    Public Class SSORegisterMPINResponse

    End Class
End Namespace
