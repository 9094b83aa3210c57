Namespace TELTATRA.Business
    Public Class BLTemplateMapping
        Inherits ConfigRecord(Of BLTemplateMapping)
        Property TemplateMappingId As Long
        Property RelatorioTemplateId As Long
        Property BookMark As String
        Property ViewName As String
        Property ColumnName As String

        Shared Function InsertAllRelatorioMapping(templateMappings As List(Of BLTemplateMapping)) As String
            ' Each mapping goes through InsertUnless keyed on its template and bookmark. If the
            ' summed results fall short of the list length, the call reports RecordAlreadyExists,
            ' even though the other mappings may already have been inserted.
            Return If(templateMappings.Sum(Function(mapping) InsertUnless(mapping, "RelatorioTemplateId = ? AND BookMark = ?", mapping.RelatorioTemplateId, mapping.BookMark)) < templateMappings.Count, "RecordAlreadyExists", "RecordSavedSuccessfully")
        End Function

        Shared Function UpdateAllRelatorioMapping(templateMappings As List(Of BLTemplateMapping)) As String
            ' FindAll runs Update on every mapping before anything is checked, so all of them are
            ' attempted. A single update that matches zero rows makes the result RecordNotFound.
            Return If(templateMappings.FindAll(Function(mapping) DataHelper.Update("TemplateMapping", mapping) = 0).Any(), "RecordNotFound", "RecordSavedSuccessfully")
        End Function

        ''' The project reports made from the template.
        Shared Function GetTemplateMappingItem(pTemplateId As Integer) As List(Of BLProjectRelatorio)
            ' Reads ProjectRelatorio rows, not TemplateMapping rows, filtered only by template id.
            Return DataHelper.Query(Of BLProjectRelatorio)("SELECT * FROM ProjectRelatorio WHERE RelatorioTemplateId = ?", pTemplateId)
        End Function
    End Class
End Namespace
