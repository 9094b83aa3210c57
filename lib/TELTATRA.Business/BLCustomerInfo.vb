Namespace TELTATRA.Business
    Public Class BLCustomerInfo

    End Class
End Namespace
