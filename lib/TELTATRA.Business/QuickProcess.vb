Namespace TELTATRA.Business
    Public Class QuickProcess

    End Class
End Namespace
