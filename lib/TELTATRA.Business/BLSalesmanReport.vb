Namespace TELTATRA.Business
    ''' A salesman (the commercial manager of projects) with his projects' inspections and their amount.
    Public Class BLSalesmanReport
        ''' <summary>
        ''' Filled by the Listing query's column aliases, one row per salesman.
        ''' </summary>
        Property SalesmanId As Long
        Property SalesmanName As String
        Property Inspections As Integer
        Property Amount As Decimal

        ''' Completed inspections (includeNewInspection: the open ones too) dated by schedule where isSchedule, else by when done.
        Private Const Listing = "SELECT GestorCommertialId AS SalesmanId, ifnull(EmployeeName, UserName) AS SalesmanName, count(*) AS Inspections, total(price) AS Amount FROM ScheduleView v JOIN Entity e ON e.entityId = v.entityId JOIN Users ON UserId = GestorCommertialId " &
            "WHERE date(CASE WHEN ? THEN scheduleDate ELSE doneDate END) BETWEEN date(?) AND date(?) AND (status IS 'Completed' OR ? AND ifnull(status, '') <> 'Cancelled') AND SalesmanName LIKE ? GROUP BY GestorCommertialId"

        Function GetSalesmanDetails(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, fromDate As Date, toDate As Date, includeNewInspection As Boolean, isSchedule As Boolean) As List(Of BLSalesmanReport)
            ' Arguments follow Listing's placeholders in order: isSchedule picks scheduleDate or
            ' doneDate, then the two dates, then includeNewInspection, then the name filter.
            ' Because AND binds tighter than OR, includeNewInspection adds every status but
            ' Cancelled, NULL status included, while completed inspections always count.
            Return DataHelper.Page(Of BLSalesmanReport)(Listing, pageIndex, pageSize, recordCount, "SalesmanName", isSchedule, fromDate, toDate, includeNewInspection, DataHelper.Contains(filterContition))
        End Function

        Function GetSalesmandetailExportExcel(fromDate As Date, toDate As Date, includeNewInspection As Boolean, isSchedule As Boolean) As List(Of BLSalesmanReport)
            ' Page 1 of Integer.MaxValue rows with an empty filter returns every salesman; the
            ' literal 0 passes a temporary for the ByRef count, so the count is dropped.
            Return GetSalesmanDetails(1, Integer.MaxValue, 0, "", fromDate, toDate, includeNewInspection, isSchedule)
        End Function
    End Class
End Namespace
