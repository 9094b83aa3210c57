Namespace TELTATRA.Business
    Public Class AdHocStatus

    End Class
End Namespace
