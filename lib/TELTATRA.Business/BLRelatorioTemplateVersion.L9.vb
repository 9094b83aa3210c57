Namespace TELTATRA.Business
    Partial Public Class BLRelatorioTemplateVersion
        ''' Name: the version's number within its template.
        Function GetTemplateVersions(reportTemplateId As Integer) As List(Of LookupData)
            Return DataHelper.Query(Of LookupData)("SELECT RelatorioTemplateVersionId AS Id, 'Version ' || (SELECT count(*) FROM RelatorioTemplateVersion o WHERE o.RelatorioTemplateId = v.RelatorioTemplateId AND o.RelatorioTemplateVersionId <= v.RelatorioTemplateVersionId) AS Name FROM RelatorioTemplateVersion v WHERE RelatorioTemplateId = ? ORDER BY RelatorioTemplateVersionId", reportTemplateId)
        End Function
    End Class
End Namespace
