Namespace TELTATRA.Business
    ''' The documents kept for a product (service type).
    Public Class BLDocumentsList
        Property DocumentsListId As Long
        Property ProductId As Integer
        Property Title As String
        Property DocumentName As String

        Function GetDocuments(productId As Integer) As List(Of BLDocumentsList)
            Return DataHelper.Query(Of BLDocumentsList)("SELECT * FROM DocumentsList WHERE ProductId = ? ORDER BY Title", productId)
        End Function
    End Class
End Namespace
