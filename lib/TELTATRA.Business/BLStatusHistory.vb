Namespace TELTATRA.Business
    Public Class BLStatusHistory

    End Class
End Namespace
