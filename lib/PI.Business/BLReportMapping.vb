Imports PI.Entity

Namespace PI.Business
    Public Class BLReportMapping
        Function GetReportMappingBasedOnReportTemplateID(reportTemplateId As Integer) As List(Of ReportMapping)
            ' Returns the template's mappings in ID order.
            Return DataHelper.Query(Of ReportMapping)("SELECT * FROM ReportMapping WHERE ReportTemplateId = ? ORDER BY ID", reportTemplateId)
        End Function

        ''' The template's latest version is its main one (0: none).
        Function GetMainTemplateVersionId(reportTemplateId As Integer) As Integer
            ' Called after a template save to report its current version.
            Return DataHelper.Scalar("SELECT ifnull(max(ID), 0) FROM ReportTemplateVersion WHERE ReportTemplateId = ?", reportTemplateId)
        End Function

        ''' The inspection's own fields, which any template can show.
        Function GetStaticControlsOfReportMapping() As List(Of TemplateMappingGrids)
            Return DataHelper.Query(Of TemplateMappingGrids)("SELECT name AS FieldName, 'Inspection' AS GroupName FROM pragma_table_info('ScheduleView')")
        End Function

        ''' The mappings given replace their templates' mappings.
        Function SaveReportMapping(objData As List(Of ReportMapping)) As Boolean
            ' Each template in the list is cleared once before any insert, so several mappings for
            ' one template don't delete each other: three mappings for template 4 give one delete
            ' and three inserts. Templates not in the list are untouched.
            For Each reportTemplateId In objData.Select(Function(mapping) mapping.ReportTemplateId).Distinct()
                DataHelper.Execute("DELETE FROM ReportMapping WHERE ReportTemplateId = ?", reportTemplateId)
            Next
            objData.ForEach(Sub(mapping) DataHelper.Insert("ReportMapping", mapping))
            ' An empty list deletes nothing and returns False.
            Return objData.Count > 0
        End Function

        ''' The placeholders of an imported template document: each one not mapped yet gets an empty mapping.
        Function SaveReportMappingWhenImportFile(objData As List(Of String), reportTemplatId As Integer) As Boolean
            ' An unknown template returns False with no mapping added.
            If DataHelper.Scalar("SELECT 1 FROM ReportTemplate WHERE ID = ?", reportTemplatId) Is Nothing Then Return False
            For Each placeholder In objData.Distinct()
                ' Distinct and NOT EXISTS together keep one mapping per placeholder, and existing
                ' mappings, filled or not, are left as they are.
                DataHelper.Execute("INSERT INTO ReportMapping (ReportTemplateId, Placeholder) SELECT ?, ? WHERE NOT EXISTS (SELECT 1 FROM ReportMapping WHERE ReportTemplateId = ? AND Placeholder = ?)", reportTemplatId, placeholder, reportTemplatId, placeholder)
            Next
            Return True
        End Function
    End Class
End Namespace
