Namespace TELTATRA.Business
    Public Class BLCurrentAccountAmounts

    End Class
End Namespace
