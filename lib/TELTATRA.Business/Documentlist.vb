Namespace TELTATRA.Business
    Public Class Documentlist

    End Class
End Namespace
