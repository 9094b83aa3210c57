Namespace TELTATRA.Business
    Public Class BLDocNo_ProductMapping
        Inherits ConfigRecord(Of BLDocNo_ProductMapping)
        Property DocNo_ProductMappingId As Long
        Property DocNoId As Long
        Property ProductId As Integer

        Function GetAllDocNoProductMappingByDocNoId(sequenceId As Long) As List(Of BLDocNo_ProductMapping)
            Return Rows("DocNoId = ?", sequenceId)
        End Function

        ''' Replaces the sequence's products; one listed twice is kept once.
        Function InsertDocNoProductMappingByDocNoId(sequenceId As Long, mappings As List(Of BLDocNo_ProductMapping)) As Boolean
            ' Every existing mapping is deleted first, so the list given becomes the complete set;
            ' an empty list leaves none and returns False.
            DeleteDocNoProductMappingByDocNoId(sequenceId)
            ' InsertUnless skips a pair already stored, so a product listed twice is inserted
            ' once; True when the summed insert results are positive.
            Return mappings.Sum(Function(x) InsertUnless(New BLDocNo_ProductMapping With {.DocNoId = sequenceId, .ProductId = x.ProductId}, "DocNoId = ? AND ProductId = ?", sequenceId, x.ProductId)) > 0
        End Function

        Function DeleteDocNoProductMappingByDocNoId(sequenceId As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM DocNo_ProductMapping WHERE DocNoId = ?", sequenceId) > 0
        End Function
    End Class
End Namespace
