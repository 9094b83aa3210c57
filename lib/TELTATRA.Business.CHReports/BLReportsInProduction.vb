Namespace TELTATRA.Business.CHReports
    Public Class BLReportsInProduction
        Shared Function GetReportsinProduction(clientId As Integer) As List(Of TELTATRA.Business.BLReportsInProduction)
            Return DataHelper.Query(Of TELTATRA.Business.BLReportsInProduction)("SELECT ProjectRelatorioId, ReportName, ProjectId, entityName AS ProjectName, u.UserName AS EmployeeName, s.Description AS Status, TargetDate FROM ProjectRelatorio " &
                "JOIN Entity e ON e.entityId = ProjectId LEFT JOIN Users u ON u.UserId = EmployeeId LEFT JOIN ReportStatus s ON ReportStatusId = ProjectRelatorioStatusId WHERE e.clientId = ? AND ActualDeliveryDate IS NULL ORDER BY TargetDate, ReportName", clientId)
        End Function
    End Class
End Namespace
