Namespace TELTATRA.Business
    Public Class BLReportMappingNew
        Inherits BLTemplateMapping

        Function PIGetRelatorioInfo(projectRelatorioId As Long) As List(Of BLReportMappingNew)
            ' Mappings of the template that project report projectRelatorioId uses, matched
            ' through RelatorioTemplateId; empty where no such report exists.
            Return DataHelper.Query(Of BLReportMappingNew)("SELECT m.* FROM TemplateMapping m JOIN ProjectRelatorio USING (RelatorioTemplateId) WHERE ProjectRelatorioId = ?", projectRelatorioId)
        End Function
    End Class
End Namespace
