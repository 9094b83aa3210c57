Namespace TELTATRA.Business
    Public Class BLInvoiceAddress

    End Class
End Namespace
