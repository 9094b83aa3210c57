Namespace TELTATRA.Business
    Public Class CriticalQuestion

    End Class
End Namespace
