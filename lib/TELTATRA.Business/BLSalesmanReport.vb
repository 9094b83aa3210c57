Namespace TELTATRA.Business
    Public Class BLSalesmanReport

    End Class
End Namespace
