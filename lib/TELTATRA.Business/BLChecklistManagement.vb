Namespace TELTATRA.Business
    ''' A choice rule: the checklist of the inspections of a product (service type), request type and nature, new or re-inspections; one rule a combination.
    Public Class BLChecklistManagement
        Inherits ConfigRecord(Of BLChecklistManagement)
        ''' Gives the product's open inspections the checklist of the management row; False where none changed.
        Function RefershInspectionProductChecklist(checklistManagementId As Long) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET checklistId = m.ChecklistId FROM ChecklistManagement m WHERE m.ChecklistManagementId = ? AND Schedule.productId = m.ProductId AND ifnull(status, '') NOT IN ('Completed', 'Cancelled')", checklistManagementId) > 0
        End Function

        Property TagName As String
        Property CurrowNo As Integer
        Property RowCount As Integer
        Property lstIntro As List(Of BLCheckListConfig)

        ''' The intro checklist of the technician's product: its name, first-level questions each with the technician's latest answer, and how many are answered (CurrowNo); Nothing where the product has none.
        Function GetChecklistManagementInfo(technicianId As Integer) As BLChecklistManagement
            Dim checklist = DataHelper.Table("SELECT k.checklistId, checklistName FROM ChecklistManagement m JOIN UserSettingsDetails s ON s.ProductId = m.ProductId JOIN Checklist k ON k.checklistId = m.ChecklistId WHERE s.UserId = ?", technicianId).Rows.Cast(Of DataRow)().FirstOrDefault()
            If checklist Is Nothing Then Return Nothing
            Dim questions = BLCheckListConfig.GetConfiqurationList(checklist!checklistId, 0).FindAll(Function(question) question.ParentId = 0)
            questions.ForEach(Sub(question) question.Execution = DataHelper.QueryFirst(Of BLCheckListExecutionDetails)("SELECT * FROM ChecklistExecutionDetails WHERE ID_PI_ChecklistConfiguration = ? AND UserID = ? ORDER BY ID DESC", question.ID, technicianId))
            Return New BLChecklistManagement With {.TagName = checklist!checklistName.ToString(), .lstIntro = questions, .RowCount = questions.Count, .CurrowNo = questions.Where(Function(question) question.Execution IsNot Nothing).Count()}
        End Function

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

        Property BrandId As Long
        Property ModelId As Long

        ''' The checklist of the product's rule for the brand and model (a rule's 0: any), the closest rule first; 0 where none.
        Function GetChecklistIdFromChecklistManagement(productId As Integer, brandId As Long, modelId As Long, inspectorId As Long, scheduleDate As String) As Integer
            Return Rows("ProductId = ? AND BrandId IN (0, ?) AND ModelId IN (0, ?) ORDER BY ModelId DESC, BrandId DESC", productId, brandId, modelId).Select(Function(rule) CInt(rule.ChecklistId)).FirstOrDefault()
        End Function
    End Class
End Namespace
