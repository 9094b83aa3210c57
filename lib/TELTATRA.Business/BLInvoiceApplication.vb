Namespace TELTATRA.Business
    Public Class BLInvoiceApplication
        Inherits ConfigRecord(Of BLInvoiceApplication)
        Property InvoiceApplicationId As Long
        Property Description As String

        Function GetAllInvoiceApplication() As List(Of BLInvoiceApplication)
            ' The condition 1 holds for every row, so all of them come back, sorted by
            ' Description.
            Return Rows("1 ORDER BY Description")
        End Function
    End Class
End Namespace
