Namespace TELTATRA.Business
    Public Class Checklist

    End Class
End Namespace
