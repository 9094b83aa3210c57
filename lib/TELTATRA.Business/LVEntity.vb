Namespace TELTATRA.Business
    Public Class LVEntity

    End Class
End Namespace
