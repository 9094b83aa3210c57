Namespace TELTATRA.Business
    Public Class LookupWindow

    End Class
End Namespace
