Namespace TELTATRA.Business
    Public Class BLDocNo_ProductMapping
        Inherits ConfigRecord(Of BLDocNo_ProductMapping)
        Property DocNo_ProductMappingId As Long
        Property DocNoId As Long
        Property ProductId As Integer

        Function GetAllDocNoProductMappingByDocNoId(id As Long) As List(Of BLDocNo_ProductMapping)
            Return Rows("DocNoId = ?", id)
        End Function

        ''' Replaces the sequence's products; one listed twice is kept once.
        Function InsertDocNoProductMappingByDocNoId(id As Long, list As List(Of BLDocNo_ProductMapping)) As Boolean
            DeleteDocNoProductMappingByDocNoId(id)
            Return list.Sum(Function(x) InsertUnless(New BLDocNo_ProductMapping With {.DocNoId = id, .ProductId = x.ProductId}, "DocNoId = ? AND ProductId = ?", id, x.ProductId)) > 0
        End Function

        Function DeleteDocNoProductMappingByDocNoId(id As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM DocNo_ProductMapping WHERE DocNoId = ?", id) > 0
        End Function
    End Class
End Namespace
