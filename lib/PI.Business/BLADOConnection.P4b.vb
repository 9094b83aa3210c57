Imports PI.Entity

Namespace PI.Business
    Partial Public Class BLADOConnection
        ''' The questions of the client's checklists for the product.
        Function GetReportMappingFields(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, productId As Integer) As List(Of TemplateMappingGrids)
            Return DataHelper.Query(Of TemplateMappingGrids)("SELECT q.ID, ifnull(q.BookMark, q.Description) AS FieldName, q.Description, c.checklistName AS GroupName FROM CheckListConfig q JOIN Checklist c ON c.checklistId = q.ID_PI_Checklist " &
                "WHERE c.clientId = ? AND c.checklistId IN (SELECT ChecklistId FROM ChecklistManagement WHERE ProductId = ?) ORDER BY c.checklistId, q.SortOrder", clientId, productId)
        End Function
    End Class
End Namespace
