Namespace TELTATRA.Business
    ''' A report template's sub-template (a RelatorioTemplate too) for a service (checklist).
    Public Class BLSubTemplateMapping
        Property SubTemplateMappingId As Long
        Property RelatorioTemplateId As Long
        Property RelatorioSubTemplateId As Long
        Property ServiceId As Long

        ''' The id of the last mapping added; "-100" (none added) where one of them is there already.
        Shared Function InsertAllSubTemplateMapping(entitySubTemplateMappingItem As List(Of BLSubTemplateMapping)) As String
            If entitySubTemplateMappingItem.Any(Function(mapping) DataHelper.Scalar("SELECT 1 FROM SubTemplateMapping WHERE RelatorioTemplateId = ? AND RelatorioSubTemplateId = ? AND ServiceId = ?", mapping.RelatorioTemplateId, mapping.RelatorioSubTemplateId, mapping.ServiceId) IsNot Nothing) Then Return "-100"
            Return entitySubTemplateMappingItem.Select(Function(mapping) DataHelper.Insert("SubTemplateMapping", mapping)).ToList().LastOrDefault().ToString()
        End Function

        ''' "True" when every mapping was found and updated.
        Shared Function UpdateAllSubTemplateMapping(entitySubTemplateMappingItem As List(Of BLSubTemplateMapping)) As String
            Return (entitySubTemplateMappingItem.Where(Function(mapping) DataHelper.Update("SubTemplateMapping", mapping) > 0).Count() = entitySubTemplateMappingItem.Count).ToString()
        End Function

        ''' The template's sub-templates (ReportName: the sub-template's description) and services.
        Shared Function GetSubTemplateMappingItem(pTemplateId As Integer) As List(Of BLProjectRelatorio)
            Return DataHelper.Query(Of BLProjectRelatorio)("SELECT m.RelatorioTemplateId, RelatorioSubTemplateId, ServiceId, Description AS ReportName FROM SubTemplateMapping m LEFT JOIN RelatorioTemplate t ON t.RelatorioTemplateId = RelatorioSubTemplateId WHERE m.RelatorioTemplateId = ? ORDER BY SubTemplateMappingId", pTemplateId)
        End Function

        Shared Function GetSubTemplateServices(pSubTemplateid As Integer) As List(Of BLServiceTypes)
            Return DataHelper.Query(Of BLServiceTypes)("SELECT * FROM Checklist WHERE checklistId IN (SELECT ServiceId FROM SubTemplateMapping WHERE RelatorioSubTemplateId = ?) ORDER BY checklistName", pSubTemplateid)
        End Function
    End Class
End Namespace
