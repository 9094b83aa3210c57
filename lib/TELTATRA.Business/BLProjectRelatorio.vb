Namespace TELTATRA.Business
    ''' A project's report (relatorio); a subreport names its report in ParentId (0 for a report).
    Public Class BLProjectRelatorio
        Property ProjectRelatorioId As Long
        Property ProjectId As Long
        Property ProjectObjectId As Long
        Property ParentId As Long
        Property RelatorioTemplateId As Long
        Property RelatorioSubTemplateId As Long
        Property RelatorioTypeId As Long
        Property ServiceId As Long
        Property ReportName As String
        Property ProjectRelatorioStatusId As Long
        Property EmployeeId As Long
        Property TargetDate As Date?
        Property ActualDeliveryDate As Date?
        Property StatusDescription As String

        Shared Function GetPagingCustomReport(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, pProjectId As Integer, templateId As Integer) As List(Of BLProjectRelatorio)
            ' Searches only reports whose template is custom. A project or template id of 0
            ' matches every row, because "? IN (0, col)" is true either for 0 or for an equal
            ' column. ReportName is matched with DataHelper.Contains(filterCondition), and
            ' "ReportName" is handed to the pager as its order.
            Return DataHelper.Page(Of BLProjectRelatorio)("SELECT r.* FROM ProjectRelatorio r JOIN RelatorioTemplate USING (RelatorioTemplateId) WHERE IsCustom AND ? IN (0, ProjectId) AND ? IN (0, RelatorioTemplateId) AND ReportName LIKE ?", pageIndex, pageSize, recordCount, "ReportName", pProjectId, templateId, DataHelper.Contains(filterCondition))
        End Function

        ''' <summary>
        ''' All the row lookups below share this query. The where text is spliced into the SQL as
        ''' is, and values fill its ? placeholders in order. The status join fills
        ''' StatusDescription. Ordering by ParentId first puts reports (ParentId 0) ahead of
        ''' subreports.
        ''' </summary>
        Private Shared Function Rows(where As String, ParamArray values As Object()) As List(Of BLProjectRelatorio)
            Return DataHelper.Query(Of BLProjectRelatorio)("SELECT r.*, s.Description AS StatusDescription FROM ProjectRelatorio r LEFT JOIN ReportStatus s ON ReportStatusId = ProjectRelatorioStatusId WHERE " & where & " ORDER BY ParentId, ReportName, ProjectRelatorioId", values)
        End Function

        Shared Function GetProjectRelatorioViewAsLevel(ProjectId As Integer, ReportId As Integer) As List(Of BLProjectRelatorio)
            ' ReportId is compared with RelatorioTemplateId, not with the report's own id. With 0,
            ' every report and subreport of the project is returned.
            Return Rows("ProjectId = ? AND ? IN (0, RelatorioTemplateId)", ProjectId, ReportId)
        End Function

        Shared Function GetRelatorioData(RelatorioId As Integer) As List(Of BLProjectRelatorio)
            Return Rows("ProjectRelatorioId = ?", RelatorioId)
        End Function

        ''' The report and its subreports.
        Shared Function GetRelatorioDataForApproval(RelatorioId As Integer) As List(Of BLProjectRelatorio)
            ' Matching the id against either column returns the report's own row and every row
            ' that names it as parent. Since the report's ParentId 0 sorts first, it leads the
            ' list.
            Return Rows("? IN (ProjectRelatorioId, ParentId)", RelatorioId)
        End Function

        Shared Function GetRelatorioName(ProjectId As Integer) As List(Of BLProjectRelatorio)
            ' ParentId 0 keeps only top-level reports, not subreports.
            Return Rows("ProjectId = ? AND ParentId = 0", ProjectId)
        End Function

        ''' The object's first report of the project; 0 where none.
        Shared Function GetProjectRelatorioId(pProjectId As Integer, pProjectObjectId As Integer) As Integer
            ' min() over no rows is NULL, which the If turns into 0. Where the object has several
            ' reports, the lowest id wins.
            Return CInt(If(DataHelper.Scalar("SELECT min(ProjectRelatorioId) FROM ProjectRelatorio WHERE ProjectId = ? AND ProjectObjectId = ?", pProjectId, pProjectObjectId), 0))
        End Function

        ''' Reports of the project with the name, but the one given and those in the list.
        Shared Function CheckDuplicationForProjectReportName(pProjectid As Integer, pReportName As String, pProjectRelatorioId As Integer, pRelatorioIdList As List(Of Integer)) As Integer
            ' The exclusion list goes as a single parameter that json_each expands, so the
            ' placeholder count never depends on the list length. A Nothing list is sent as an
            ' empty one.
            Return CInt(DataHelper.Scalar("SELECT count(*) FROM ProjectRelatorio WHERE ProjectId = ? AND ReportName = ? AND ProjectRelatorioId <> ? AND ProjectRelatorioId NOT IN (SELECT value FROM json_each(?))",
                pProjectid, pReportName, pProjectRelatorioId, BLEmployeeBasics.Ids(If(pRelatorioIdList, New List(Of Integer)))))
        End Function

        ''' The first item is the report, the others its subreports; returns the report's id, "-100" where its name is taken.
        Shared Function InsertAllProjectRelatorio(ProjectRelatorioEntity As List(Of BLProjectRelatorio)) As String
            ' First() throws on an empty list. The report name is checked with id 0 and no
            ' exclusions, so a same-named report or subreport already in the project blocks the
            ' insert. Subreport names are not checked.
            Dim report = ProjectRelatorioEntity.First()
            If CheckDuplicationForProjectReportName(report.ProjectId, report.ReportName, 0, Nothing) > 0 Then Return "-100"
            ' The inserted id is stored on the report before the loop, because each subreport's
            ' ParentId is overwritten with it.
            report.ProjectRelatorioId = DataHelper.Insert("ProjectRelatorio", report)
            For Each subReport In ProjectRelatorioEntity.Skip(1)
                subReport.ParentId = report.ProjectRelatorioId
                DataHelper.Insert("ProjectRelatorio", subReport)
            Next
            Return report.ProjectRelatorioId.ToString()
        End Function

        ''' "True" when every item's row was found and its name is not another report's of the project.
        Shared Function UpdateAllProjectRelatorio(ProjectRelatorioEntity As List(Of BLProjectRelatorio)) As String
            Dim itemIds = ProjectRelatorioEntity.Select(Function(item) CInt(item.ProjectRelatorioId)).ToList()
            ' Every item's id is excluded from every check. Two items may therefore swap names
            ' within one batch, while a clash with any row outside the batch returns "False".
            If ProjectRelatorioEntity.Any(Function(item) CheckDuplicationForProjectReportName(item.ProjectId, item.ReportName, item.ProjectRelatorioId, itemIds) > 0) Then Return False.ToString()
            ' The result is "True" only when the updated-row counts add up to the item count. For
            ' example, with 3 items and one id missing, the sum is 2 and the result is "False",
            ' yet the other two rows stay updated.
            Return (ProjectRelatorioEntity.Sum(Function(item) DataHelper.Update("ProjectRelatorio", item)) = ProjectRelatorioEntity.Count).ToString()
        End Function

        ''' Deletes the reports and their subreports.
        Shared Function DeleteAllProjectRelatorio(ProjectRelatorioId As List(Of Integer)) As String
            ' One JSON id list is bound twice, so a single statement deletes the listed rows and
            ' every row whose ParentId is listed. Only one level of children is reached.
            Dim reportIds = BLEmployeeBasics.Ids(ProjectRelatorioId)
            Return If(DataHelper.Execute("DELETE FROM ProjectRelatorio WHERE ProjectRelatorioId IN (SELECT value FROM json_each(?)) OR ParentId IN (SELECT value FROM json_each(?))", reportIds, reportIds) > 0, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function

        Shared Function UpdateProjectRelatorioStatus(pProjectRelatorioId As Integer, pProjectRelatorioStatusId As Integer) As Integer
            ' Returns the number of rows changed, 0 where no report has the id.
            Return DataHelper.Execute("UPDATE ProjectRelatorio SET ProjectRelatorioStatusId = ? WHERE ProjectRelatorioId = ?", pProjectRelatorioStatusId, pProjectRelatorioId)
        End Function

        Shared Function UpdateReportActualdeleveryDate(pRelatorioId As Integer, pActualdeleveryDate As Date) As Boolean
            Return DataHelper.Execute("UPDATE ProjectRelatorio SET ActualDeliveryDate = ? WHERE ProjectRelatorioId = ?", pActualdeleveryDate, pRelatorioId) > 0
        End Function

        ''' The subtemplates mapped to the template, each once, as the subreports a report of it gets.
        Shared Function GetTemplateMappingItemforRelatorio(pTemplateId As Integer) As List(Of BLProjectRelatorio)
            ' Each subtemplate's own template Description becomes ReportName, while
            ' RelatorioTemplateId stays the mapped parent template. The rows are shaped like the
            ' subreport items InsertAllProjectRelatorio takes after its first item.
            Return DataHelper.Query(Of BLProjectRelatorio)("SELECT DISTINCT m.RelatorioTemplateId, RelatorioSubTemplateId, Description AS ReportName FROM SubTemplateMapping m JOIN RelatorioTemplate t ON t.RelatorioTemplateId = RelatorioSubTemplateId WHERE m.RelatorioTemplateId = ? ORDER BY Description", pTemplateId)
        End Function

        ''' True when every inspection of the subreport's object (of its service, where set) is completed.
        Shared Function CheckSubReportStatus(pRelatorioId As Integer) As Boolean
            ' For each joined schedule, "status IS 'Completed'" yields 1 or 0, so min() is 1 only
            ' when all of them are completed. A subreport ServiceId of 0 matches every checklist.
            Return Convert.ToInt32(DataHelper.Scalar("SELECT min(status IS 'Completed') FROM Schedule JOIN ProjectRelatorio ON establishmentId = ProjectObjectId AND ServiceId IN (0, checklistId) WHERE ProjectRelatorioId = ?", pRelatorioId)) = 1
        End Function

        ''' The services (checklists) of the objects of the projects.
        Shared Function GetProjectServiceIds(pProjectIds As List(Of Integer)) As Object
            ' Declared As Object, it returns a List(Of Integer) of distinct service ids in
            ' ascending order. Projects reach their services through Establishment.entityId.
            Return DataHelper.Query(Of BLProjectServices)("SELECT DISTINCT ServiceId FROM ProjectServices JOIN Establishment ON establishmentId = ProjectObjectId WHERE entityId IN (SELECT value FROM json_each(?)) ORDER BY ServiceId", BLEmployeeBasics.Ids(pProjectIds)).Select(Function(service) CInt(service.ServiceId)).ToList()
        End Function
    End Class
End Namespace
