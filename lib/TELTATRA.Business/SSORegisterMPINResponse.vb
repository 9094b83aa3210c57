Namespace TELTATRA.Business
    Public Class SSORegisterMPINResponse
        Property Status As String
        Property APIMessage As String
    End Class

    ''' The sign-in service's answer to a login or an MPIN look-up.
    Public Class SSOResponse
        Property UID As Long
        Property intPINNumber As String
        Property Message As String
    End Class
End Namespace
