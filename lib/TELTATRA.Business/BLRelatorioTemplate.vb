Namespace TELTATRA.Business
    ''' A report template of a product (PI service type), for one checklist or all (ChecklistId 0).
    Public Class BLRelatorioTemplate
        Inherits ConfigRecord(Of BLRelatorioTemplate)
        ''' <summary>
        ''' The key that RelatorioService, RelatorioTemplateVersion, TemplateMapping and
        ''' RelatorioTemplateUsers rows refer to.
        ''' </summary>
        Property RelatorioTemplateId As Long
        Property Description As String
        ''' <summary>
        ''' The PI service type that GetRelatorioTemplateByPIServiceTypeId filters on.
        ''' </summary>
        Property ProductId As Integer
        Property ChecklistId As Integer
        ''' <summary>
        ''' Only templates with IsCustom set reach the two custom lists.
        ''' </summary>
        Property IsCustom As Boolean

        ''' <summary>
        ''' Callers bind productId and then checklistId. For example, with product 2 and checklist 7
        ''' it matches product-2 templates for checklist 7 as well as those with ChecklistId 0.
        ''' </summary>
        Private Const ForProduct = "ProductId = ? AND ChecklistId IN (0, ?)"

        Shared Function GetAllRelatorioTemplatesIfCustom() As List(Of BLRelatorioTemplate)
            ' Every custom template, for any product.
            Return Rows("IsCustom = 1 ORDER BY Description")
        End Function

        Shared Function GetRelatorioTemplates(productId As Integer, checklistId As Integer) As List(Of BLRelatorioTemplate)
            ' AND binds tighter than the IN inside ForProduct, so both conditions must hold.
            Return Rows("IsCustom = 1 AND " & ForProduct, productId, checklistId)
        End Function

        Shared Function GetRelatorioTemplateByPIServiceTypeId(piServiceTypeId As Integer) As List(Of BLRelatorioTemplate)
            ' Any checklist, custom or not, unlike ForProduct, which limits the checklist.
            Return Rows("ProductId = ?", piServiceTypeId)
        End Function

        Function GetReportTemplates(productId As Integer, checklistId As Integer) As List(Of LookupData)
            ' The Id and Name aliases fill LookupData. Unlike GetRelatorioTemplates, this is not
            ' limited to custom templates.
            Return DataHelper.Query(Of LookupData)("SELECT RelatorioTemplateId AS Id, Description AS Name FROM RelatorioTemplate WHERE " & ForProduct & " ORDER BY Description", productId, checklistId)
        End Function

        Function GetReportTemplatesByScheduleID(scheduleId As Long) As List(Of LookupData)
            ' A template object only carries the schedule's productId and checklistId. An unknown
            ' schedule gives a new object with both at 0, so only product-0 templates for all
            ' checklists are listed.
            Dim inspection = If(DataHelper.QueryFirst(Of BLRelatorioTemplate)("SELECT productId, checklistId FROM Schedule WHERE scheduleId = ?", scheduleId), New BLRelatorioTemplate)
            Return GetReportTemplates(inspection.ProductId, inspection.ChecklistId)
        End Function

        ''' Templates assigned to users stay.
        Function CheckReportTemplateDependencyRecords(templateId As Integer) As Boolean
            ' True as soon as one user is assigned the template.
            Return DataHelper.Scalar("SELECT count(*) FROM RelatorioTemplateUsers WHERE RelatorioTemplateId = ?", templateId) > 0
        End Function

        Property Document As String
        ''' <summary>
        ''' GetRelatorioTemplateWithoutResumo leaves this empty.
        ''' </summary>
        Property Resumo As String
        Property Type As String
        ''' <summary>
        ''' A value of 0 marks a template shared by all technicians, which GetRelatorioAllFilterData
        ''' adds.
        ''' </summary>
        Property TechnicianId As Long
        ''' <summary>
        ''' The value GetRelatorioTemplateData filters on.
        ''' </summary>
        Property ClientId As Long
        ''' <summary>
        ''' Checked by DefaultCertficatePresentIntheTable for one product and checklist pair.
        ''' </summary>
        Property IsDefaultCertificate As Boolean

        Shared Function GetAllRelatorioTemplates() As List(Of BLRelatorioTemplate)
            ' Every template, in no set order.
            Return Rows("1")
        End Function

        ''' The description is unique; returns the id.
        Shared Function InsertRelatorioTemplate(template As BLRelatorioTemplate, serviceTypes As List(Of BLServiceTypes)) As String
            ' Insert and update share this path. SaveRecord gets the count of other templates with
            ' the same description.
            Dim templateId = SaveRecord(template, CountOthers(template.RelatorioTemplateId, "Description = ?", template.Description), Nothing)
            ' Services are replaced only when the save yields a positive id. Otherwise the old
            ' links stay.
            If templateId > 0 Then BLRelatorioService.SaveServices(templateId, serviceTypes)
            Return templateId
        End Function

        Shared Function UpdateRelatorioTemplate(template As BLRelatorioTemplate, serviceTypes As List(Of BLServiceTypes)) As String
            ' Identical to the insert path, so the services are replaced here as well.
            Return InsertRelatorioTemplate(template, serviceTypes)
        End Function

        Shared Function GetRelatorioTemplate(relatorioTemplateID As Long) As List(Of BLRelatorioTemplate)
            Return ById(relatorioTemplateID)
        End Function

        Shared Function GetRelatorioTemplateWithoutResumo(relatorioTemplateID As Long) As List(Of BLRelatorioTemplate)
            Dim templates = ById(relatorioTemplateID)
            ' Only the returned objects lose Resumo; nothing is written back.
            templates.ForEach(Sub(template) template.Resumo = Nothing)
            Return templates
        End Function

        Shared Function DeleteRelatorioTemplate(relatorioTemplateID As Long) As String
            ' An empty list deletes the template's RelatorioService links before the template row
            ' goes.
            BLRelatorioService.SaveServices(relatorioTemplateID, New List(Of BLServiceTypes))
            Return DeleteRecord(relatorioTemplateID)
        End Function

        ''' With its versions and mapping.
        Shared Function DeleteRelatorioTemplateByID(relatorioTemplateID As Long) As Boolean
            ' Both statements run in one Execute, with the id bound once for each placeholder.
            ' Versions and mappings go first, then services, then the template.
            DataHelper.Execute("DELETE FROM RelatorioTemplateVersion WHERE RelatorioTemplateId = ?; DELETE FROM TemplateMapping WHERE RelatorioTemplateId = ?", relatorioTemplateID, relatorioTemplateID)
            ' Success is judged by DeleteRecord's message text. Any other message gives False.
            Return DeleteRelatorioTemplate(relatorioTemplateID) = "RecordDeletedSuccessfully"
        End Function

        Private Shared Function TechnicianPage(pTechnicianId As Long, otherTechnicianId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filter As String, pType As String) As List(Of BLRelatorioTemplate)
            ' TechnicianId IN (?, ?) takes two technician ids, and passing one id twice means only
            ' that technician. An empty pType makes '' IN ('', Type) true for any type; otherwise
            ' Type must equal pType.
            Return DataHelper.Page(Of BLRelatorioTemplate)("SELECT * FROM RelatorioTemplate WHERE TechnicianId IN (?, ?) AND ? IN ('', Type) AND Description LIKE ?", pageIndex, pageSize, recordCount, "Description", pTechnicianId, otherTechnicianId, pType, DataHelper.Contains(filter))
        End Function

        Shared Function GetRelatorioFilterData(pTechnicianId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, pType As String) As List(Of BLRelatorioTemplate)
            ' The same id fills both technician slots, so shared templates are left out.
            Return TechnicianPage(pTechnicianId, pTechnicianId, pageIndex, pageSize, recordCount, filterContition, pType)
        End Function

        ''' Also those all technicians share (TechnicianId 0).
        Shared Function GetRelatorioAllFilterData(pTechnicianId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, pType As String) As List(Of BLRelatorioTemplate)
            ' The second slot is 0, which adds the shared templates.
            Return TechnicianPage(pTechnicianId, 0, pageIndex, pageSize, recordCount, filterContition, pType)
        End Function

        Shared Function GetRelatorioTemplateData(pClientId As Long) As List(Of BLRelatorioTemplate)
            Return Rows("ClientId = ?", pClientId)
        End Function

        Shared Function CheckIsCustomTemplate(templateId As Integer) As Integer
            ' IsCustom is used as a truth value. The count is 0 when no custom template has the
            ' id.
            Return Rows("IsCustom AND RelatorioTemplateId = ?", templateId).Count
        End Function

        Shared Function DefaultCertficatePresentIntheTable(relatorioTemplateId As Long, pIServiceTypeId As Integer, pChecklistId As Integer) As Boolean
            ' An exact checklist match, so templates for all checklists (0) do not count unless
            ' pChecklistId is 0. relatorioTemplateId is passed to CountOthers.
            Return CountOthers(relatorioTemplateId, "IsDefaultCertificate AND ProductId = ? AND ChecklistId = ?", pIServiceTypeId, pChecklistId) > 0
        End Function

        ''' Templates for all checklists or one of the project's services.
        Shared Function GetAllProjectRelatorioTemplates(ProjectId As Integer) As List(Of BLRelatorioTemplate)
            ' The ORDER BY sorts the whole OR result. The subquery collects the services of every
            ' object in the project.
            Return Rows("ChecklistId = 0 OR ChecklistId IN (SELECT ServiceId FROM ProjectServices JOIN Establishment ON establishmentId = ProjectObjectId WHERE entityId = ?) ORDER BY Description", ProjectId)
        End Function

        ''' The object's services (checklists) that get a report.
        Shared Function GetProjectServices(ProjectId As Integer, ProjectObjectId As Integer) As List(Of BLServiceTypes)
            ' Only checklists flagged IsRelatorio are kept. The checklist columns fill
            ' BLServiceTypes.
            Return DataHelper.Query(Of BLServiceTypes)("SELECT c.* FROM ProjectServices JOIN Establishment ON establishmentId = ProjectObjectId JOIN Checklist c ON checklistId = ServiceId WHERE entityId = ? AND ProjectObjectId = ? AND IsRelatorio = 1 ORDER BY checklistName", ProjectId, ProjectObjectId)
        End Function
    End Class
End Namespace
