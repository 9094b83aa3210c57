Namespace TELTATRA.Business
    Public Class BLProjectRelatorio
        Property ProjectRelatorioId As Long
        Property ProjectId As Long
        Property ProjectObjectId As Long
        Property RelatorioTemplateId As Long
        Property ReportName As String

        Shared Function GetPagingCustomReport(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, pProjectId As Integer, templateId As Integer) As List(Of BLProjectRelatorio)
            Return DataHelper.Page(Of BLProjectRelatorio)("SELECT r.* FROM ProjectRelatorio r JOIN RelatorioTemplate USING (RelatorioTemplateId) WHERE IsCustom AND ? IN (0, ProjectId) AND ? IN (0, RelatorioTemplateId) AND ReportName LIKE ?", pageIndex, pageSize, recordCount, "ReportName", pProjectId, templateId, DataHelper.Contains(filterCondition))
        End Function
    End Class
End Namespace
