Namespace TELTATRA.Business
    ''' A report template of a product (PI service type), for one checklist or all (ChecklistId 0).
    Public Class BLRelatorioTemplate
        Inherits ConfigRecord(Of BLRelatorioTemplate)
        Property RelatorioTemplateId As Long
        Property Description As String
        Property ProductId As Integer
        Property ChecklistId As Integer
        Property IsCustom As Boolean

        Private Const ForProduct = "ProductId = ? AND ChecklistId IN (0, ?)"

        Shared Function GetAllRelatorioTemplatesIfCustom() As List(Of BLRelatorioTemplate)
            Return Rows("IsCustom = 1 ORDER BY Description")
        End Function

        Shared Function GetRelatorioTemplates(productId As Integer, checklistId As Integer) As List(Of BLRelatorioTemplate)
            Return Rows("IsCustom = 1 AND " & ForProduct, productId, checklistId)
        End Function

        Shared Function GetRelatorioTemplateByPIServiceTypeId(piServiceTypeId As Integer) As List(Of BLRelatorioTemplate)
            Return Rows("ProductId = ?", piServiceTypeId)
        End Function

        Function GetReportTemplates(productId As Integer, checklistId As Integer) As List(Of LookupData)
            Return DataHelper.Query(Of LookupData)("SELECT RelatorioTemplateId AS Id, Description AS Name FROM RelatorioTemplate WHERE " & ForProduct & " ORDER BY Description", productId, checklistId)
        End Function

        Function GetReportTemplatesByScheduleID(scheduleId As Long) As List(Of LookupData)
            Dim inspection = If(DataHelper.QueryFirst(Of BLRelatorioTemplate)("SELECT productId, checklistId FROM Schedule WHERE scheduleId = ?", scheduleId), New BLRelatorioTemplate)
            Return GetReportTemplates(inspection.ProductId, inspection.ChecklistId)
        End Function

        ''' Templates assigned to users stay.
        Function CheckReportTemplateDependencyRecords(templateId As Integer) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM RelatorioTemplateUsers WHERE RelatorioTemplateId = ?", templateId) > 0
        End Function

        ''' Templates for all checklists or one of the project's services.
        Shared Function GetAllProjectRelatorioTemplates(ProjectId As Integer) As List(Of BLRelatorioTemplate)
            Return Rows("ChecklistId = 0 OR ChecklistId IN (SELECT ServiceId FROM ProjectServices JOIN Establishment ON establishmentId = ProjectObjectId WHERE entityId = ?) ORDER BY Description", ProjectId)
        End Function

        ''' The object's services (checklists) that get a report.
        Shared Function GetProjectServices(ProjectId As Integer, ProjectObjectId As Integer) As List(Of BLServiceTypes)
            Return DataHelper.Query(Of BLServiceTypes)("SELECT c.* FROM ProjectServices JOIN Establishment ON establishmentId = ProjectObjectId JOIN Checklist c ON checklistId = ServiceId WHERE entityId = ? AND ProjectObjectId = ? AND IsRelatorio = 1 ORDER BY checklistName", ProjectId, ProjectObjectId)
        End Function
    End Class
End Namespace
