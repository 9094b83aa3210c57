Namespace TELTATRA.Business
    Public Class BLProductEntity

    End Class
End Namespace
