Namespace TELTATRA.Business
    ''' A named group of a product's checklists (table ProductChecklistGroup).
    Public Class BLProductChecklistGroup
        Inherits ConfigRecord(Of BLProductChecklistGroup)
        Property ProductChecklistGroupId As Long
        Property ProductId As Integer
        Property Description As String
        Property SortOrder As Integer

        ''' The product's groups; pageCount gets their number.
        Function GetProductChecklistGroup(startIndex As Integer, pageSize As Integer, ByRef pageCount As Integer, productId As Integer, sorting As String) As List(Of BLProductChecklistGroup)
            ' startIndex is a row offset; the query carries its own ORDER BY, and sorting is also
            ' handed to PageFrom.
            Return DataHelper.PageFrom(Of BLProductChecklistGroup)("SELECT * FROM ProductChecklistGroup WHERE ProductId = ? ORDER BY SortOrder, Description", startIndex, pageSize, pageCount, sorting, productId)
        End Function

        ''' <summary>
        ''' The overload called with a single Long id.
        ''' </summary>
        Function GetProductChecklistGroup(groupId As Long) As BLProductChecklistGroup
            Return ById(groupId).FirstOrDefault()
        End Function

        Function SaveProductChecklistGroup(productChecklist As BLProductChecklistGroup, ByRef messageKey As String) As Long
            ' A clash is another group of the same product with the same Description; other
            ' products may reuse the name.
            Return SaveRecord(productChecklist, CountOthers(productChecklist.ProductChecklistGroupId, "ProductId = ? AND Description = ?", productChecklist.ProductId, productChecklist.Description), messageKey)
        End Function

        Function DeleteProductChecklistGroup(groupId As Long) As Long
            ' Returns what DeleteRows reports, unchanged.
            Return DeleteRows(groupId)
        End Function
    End Class
End Namespace
