Namespace TELTATRA.Business
    Public Class UserRegistration

    End Class
End Namespace
