Namespace TELTATRA.Business
    ''' A choice rule: the checklist of the inspections of a product (service type), request type and nature, new or re-inspections; one rule a combination.
    Partial Public Class BLChecklistManagement
        Inherits ConfigRecord(Of BLChecklistManagement)
        Property ChecklistManagementId As Long
        Property ProductId As Long
        Property RequestTypeId As Long
        Property NaturezaId As Long
        Property NewInspeccao As Boolean
        Property Reinspeccao As Boolean
        Property ChecklistId As Long

        Private Const Combination = "ProductId = ? AND RequestTypeId = ? AND NaturezaId = ? AND NewInspeccao = ? AND Reinspeccao = ?"

        Function GetProductList(pServiceTypeId As Long) As List(Of BLChecklistManagement)
            Return Rows("ProductId = ?", pServiceTypeId)
        End Function

        Function SaveChecklistManagement(entity As BLChecklistManagement, ByRef messageKey As String) As Long
            Return SaveRecord(entity, If(CheckDuplicateChecklistManagement(entity.ChecklistManagementId, entity.ProductId, entity.RequestTypeId, entity.NaturezaId, entity.NewInspeccao, entity.Reinspeccao, entity.ChecklistId), 1, 0), messageKey)
        End Function

        ''' Another rule has the combination, whichever its checklist.
        Function CheckDuplicateChecklistManagement(checklistManagementId As Long, serviceTypeId As Long, requestTypeId As Long, naturezaId As Long, newInspeccao As Boolean, reinspeccao As Boolean, pChecklistId As Long) As Boolean
            Return CountOthers(checklistManagementId, Combination, serviceTypeId, requestTypeId, naturezaId, newInspeccao, reinspeccao) > 0
        End Function

        Function DeleteChecklsitManagement(p_ChklstManagementid As Long) As Long
            Return DeleteRows(p_ChklstManagementid)
        End Function

        Function GetChecklsitManagementByID(p_ChklstManagementid As Long) As BLChecklistManagement
            Return ById(p_ChklstManagementid).FirstOrDefault()
        End Function

        ''' The first product with rules, else the first product (0: none).
        Function GetDefaultProductId() As Integer
            Return If(DataHelper.Scalar("SELECT coalesce(min(ProductId), (SELECT min(PIServiceTypesId) FROM PIServiceTypes)) FROM ChecklistManagement"), 0)
        End Function

        ''' The checklist of the combination's rule; 0 where none.
        Function GetChecklistManagementItem(serviceTypeId As Long, requestTypeId As Long, naturezaId As Long, newInspeccao As Boolean, reinspeccao As Boolean) As Integer
            Return Rows(Combination, serviceTypeId, requestTypeId, naturezaId, newInspeccao, reinspeccao).Select(Function(choice) choice.ChecklistId).FirstOrDefault()
        End Function
    End Class
End Namespace
