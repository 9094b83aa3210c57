Namespace TELTATRA.Business
    Partial Public Class BLChecklistManagement
        Property BrandId As Long
        Property ModelId As Long

        ''' The checklist of the product's rule for the brand and model (a rule's 0: any), the closest rule first; 0 where none.
        Function GetChecklistIdFromChecklistManagement(productId As Integer, brandId As Long, modelId As Long, inspectorId As Long, scheduleDate As String) As Integer
            Return Rows("ProductId = ? AND BrandId IN (0, ?) AND ModelId IN (0, ?) ORDER BY ModelId DESC, BrandId DESC", productId, brandId, modelId).Select(Function(rule) CInt(rule.ChecklistId)).FirstOrDefault()
        End Function
    End Class
End Namespace
