Namespace TELTATRA.Business.CHReports
    ''' Reports per employee (filter: EmployeeId, 0: any, and target dates' period).
    Public Class BLRptRelatorioCarga
        Property EmployeeId As Long
        Property EmployeeName As String
        Property FromDate As Date?
        Property ToDate As Date?
        Property ReportCount As Integer
        Property DeliveredCount As Integer

        Shared Function GetRelatorioCarga(filter As BLRptRelatorioCarga) As List(Of BLRptRelatorioCarga)
            Return DataHelper.Query(Of BLRptRelatorioCarga)("SELECT EmployeeId, u.UserName AS EmployeeName, count(*) AS ReportCount, count(ActualDeliveryDate) AS DeliveredCount " &
                "FROM ProjectRelatorio LEFT JOIN Users u ON u.UserId = EmployeeId WHERE ? IN (0, EmployeeId) AND ifnull(date(TargetDate), '') BETWEEN ifnull(date(?), '') AND ifnull(date(?), '9') GROUP BY EmployeeId ORDER BY EmployeeName",
                filter.EmployeeId, filter.FromDate, filter.ToDate)
        End Function
    End Class
End Namespace
