Namespace TELTATRA.Business
    ''' A subreport of a project with its report's name and the employee it is assigned to.
    Public Class BLProjectRelatorioView
        Property ProjectRelatorioId As Long
        Property ParentId As Long
        Property ReportName As String
        Property ParentReportName As String
        Property EmployeeId As Long
        Property EmployeeName As String
        Property ProjectRelatorioStatusId As Long
        Property TargetDate As Date?
        Property ActualDeliveryDate As Date?

        Shared Function GetDataForGrid(ProjectId As Integer) As List(Of BLProjectRelatorioView)
            ' The inner join on the parent row keeps only subreports, since top-level reports
            ' (ParentId 0) have no parent row. The left join on Users keeps unassigned subreports,
            ' and EmployeeName falls back to UserName.
            Return DataHelper.Query(Of BLProjectRelatorioView)("SELECT s.*, r.ReportName AS ParentReportName, ifnull(EmployeeName, UserName) AS EmployeeName FROM ProjectRelatorio s JOIN ProjectRelatorio r ON r.ProjectRelatorioId = s.ParentId " &
                "LEFT JOIN Users ON UserId = s.EmployeeId WHERE s.ProjectId = ? ORDER BY r.ReportName, s.ReportName", ProjectId)
        End Function

        ''' Deletes the project's reports of the name and their subreports.
        Shared Function DeleteProjectRelatorioandSubReport(ProjectId As Integer, ReportName As String) As String
            ' Only top-level reports with exactly that name are chosen, and every match is
            ' deleted. Passing their ids to DeleteAllProjectRelatorio also removes their direct
            ' subreports.
            Dim reportIds = DataHelper.Query(Of BLProjectRelatorio)("SELECT ProjectRelatorioId FROM ProjectRelatorio WHERE ProjectId = ? AND ParentId = 0 AND ReportName = ?", ProjectId, ReportName)
            Return BLProjectRelatorio.DeleteAllProjectRelatorio(reportIds.Select(Function(report) CInt(report.ProjectRelatorioId)).ToList())
        End Function
    End Class
End Namespace
