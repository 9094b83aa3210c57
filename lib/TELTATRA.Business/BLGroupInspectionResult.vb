Namespace TELTATRA.Business
    ''' A result band of a product's checklist groups (table GroupInspectionResult): a group score from MinimumScore to MaximumScore gives Description.
    Public Class BLGroupInspectionResult
        Inherits ConfigRecord(Of BLGroupInspectionResult)

        Property GroupInspectionResultId As Long
        Property ProductId As Integer
        Property Description As String
        Property MinimumScore As Decimal
        Property MaximumScore As Decimal

        ''' pageCount gets the number of pages of jtPageSize rows.
        Function GetGroupInspectionResult(jtStartIndex As Integer, jtPageSize As Integer, ByRef pageCount As Integer, productId As Integer, jtSorting As String) As List(Of BLGroupInspectionResult)
            Dim recordCount As Integer
            GetGroupInspectionResult = DataHelper.PageFrom(Of BLGroupInspectionResult)("SELECT * FROM GroupInspectionResult WHERE ProductId = ?", jtStartIndex, jtPageSize, recordCount, jtSorting, productId)
            pageCount = CInt(Math.Ceiling(recordCount / Math.Max(jtPageSize, 1)))
        End Function

        ''' A description the product already has is a duplicate.
        Function SaveGroupInspectionResult(productChecklist As BLGroupInspectionResult, ByRef messageKey As String) As Long
            Return SaveRecord(productChecklist, CountOthers(productChecklist.GroupInspectionResultId, "ProductId = ? AND Description = ?", productChecklist.ProductId, productChecklist.Description), messageKey)
        End Function

        Function GetGroupInspectionResult(groupId As Long) As BLGroupInspectionResult
            Return ById(groupId).FirstOrDefault()
        End Function

        Function DeleteGroupInspectionResult(groupId As Long) As Long
            Return DeleteRows(groupId)
        End Function
    End Class
End Namespace
