Namespace TELTATRA.Business
    Public Class BLChecklistManagement
        ''' Gives the product's open inspections the checklist of the management row; False where none changed.
        Function RefershInspectionProductChecklist(checklistManagementId As Long) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET checklistId = m.ChecklistId FROM ChecklistManagement m WHERE m.ChecklistManagementId = ? AND Schedule.productId = m.ProductId AND ifnull(status, '') NOT IN ('Completed', 'Cancelled')", checklistManagementId) > 0
        End Function
    End Class
End Namespace
