Namespace TELTATRA.Business
    ''' Inspections (ScheduleView) per the columns, by scheduled (isScheduleDate) or else executed date, of a product productId and of branch delegationAddressId's technicians (0: any).
    Public Class BLScheduleStatistics
        ''' <summary>
        ''' delegationAddressId fills both placeholders; 0 makes the first test true and lets every
        ''' technician through.
        ''' </summary>
        Friend Const OfBranch = "(? = 0 OR inspectorId IN (SELECT EmployeeId FROM CompanyBranchUsers WHERE ClientAddressId = ?))"

        Protected Shared Function Count(columns As String, condition As String, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Long, delegationAddressId As Long, ParamArray values As Object()) As DataTable
            ' Placeholders bind in order: isScheduleDate, the two dates, productId,
            ' delegationAddressId twice, then values for condition's own placeholders. Non-empty
            ' columns must end with a comma because they precede count(*); the GROUP BY trims it,
            ' so "inspectionType, " groups by inspectionType.
            Return DataHelper.Table("SELECT " & columns & "count(*) AS Inspections, total(status = 'Completed') AS Completed, total(price) AS Amount FROM ScheduleView WHERE date(CASE WHEN ? THEN scheduleDate ELSE doneDate END) BETWEEN date(?) AND date(?) AND ? IN (0, productId) AND " &
                                    OfBranch & " AND " & condition & If(columns = "", "", " GROUP BY " & columns.TrimEnd(","c, " "c)), {isScheduleDate, fromDate, toDate, productId, delegationAddressId, delegationAddressId}.Concat(values).ToArray())
        End Function

        ''' Months fromMonth/fromYear to toMonth/toYear; inspectionTypeCount, installationTypeCount: inspection and installation types counted; errorCode: InvalidPeriod where reversed.
        Protected Shared Function Dgeg(columns As String, condition As String, isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, productId As Long, delegationAddressId As Long, ByRef errorCode As String, ParamArray values As Object()) As DataTable
            ' toDate is the last day of toMonth: toMonth 2 gives the first of March less one day.
            Dim fromDate = New Date(fromYear, fromMonth, 1), toDate = New Date(toYear, toMonth, 1).AddMonths(1).AddDays(-1)
            ' The query still runs on a reversed period; BETWEEN with the later bound first
            ' matches no rows.
            errorCode = If(fromDate > toDate, "InvalidPeriod", "")
            Dim statistics = Count(columns, condition, isScheduleDate, fromDate, toDate, productId, delegationAddressId, values)
            ' The counts come from the distinct values of each column, so columns must include
            ' both inspectionType and installationType.
            inspectionTypeCount = statistics.DefaultView.ToTable(True, "inspectionType").Rows.Count
            installationTypeCount = statistics.DefaultView.ToTable(True, "installationType").Rows.Count
            Return statistics
        End Function

        ''' Technician technicianId's (0: any) at workshop (entity) workshopId (0: any); workingDays: the period's weekdays.
        Protected Shared Function Management(columns As String, technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef workingDays As Integer) As DataTable
            ' DayOfWeek Mod 6 is 0 only for Sunday (0) and Saturday (6). For example, Monday to
            ' Sunday spans 7 days, of which 5 are counted; Math.Max makes a reversed range count
            ' 0.
            workingDays = Enumerable.Range(0, Math.Max(0, (toDate - fromDate).Days + 1)).Count(Function(i) fromDate.AddDays(i).DayOfWeek Mod 6 <> 0)
            ' technicianId and workshopId fill the condition's two placeholders; 0 in either
            ' passes every row.
            Return Count(columns, "? IN (0, inspectorId) AND ? IN (0, entityId)", isScheduleDate, fromDate, toDate, productId, delegationAddressId, technicianId, workshopId)
        End Function
    End Class
End Namespace
