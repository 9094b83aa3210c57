Namespace TELTATRA.Business
    Public Class Contracts

    End Class
End Namespace
