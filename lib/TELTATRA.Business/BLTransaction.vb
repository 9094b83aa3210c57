Namespace TELTATRA.Business
    Public Class BLTransaction

    End Class
End Namespace
