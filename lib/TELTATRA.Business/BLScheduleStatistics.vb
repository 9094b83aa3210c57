Namespace TELTATRA.Business
    ''' Inspections (ScheduleView) per the columns, by scheduled (s) or else executed date, of a product p and of branch d's technicians (0: any).
    Public Class BLScheduleStatistics
        Friend Const OfBranch = "(? = 0 OR inspectorId IN (SELECT EmployeeId FROM CompanyBranchUsers WHERE ClientAddressId = ?))"

        Protected Shared Function Count(columns As String, condition As String, s As Boolean, f As Date, u As Date, p As Long, d As Long, ParamArray values As Object()) As DataTable
            Return DataHelper.Table("SELECT " & columns & "count(*) AS Inspections, total(status = 'Completed') AS Completed, total(price) AS Amount FROM ScheduleView WHERE date(CASE WHEN ? THEN scheduleDate ELSE doneDate END) BETWEEN date(?) AND date(?) AND ? IN (0, productId) AND " &
                                    OfBranch & " AND " & condition & If(columns = "", "", " GROUP BY " & columns.TrimEnd(","c, " "c)), {s, f, u, p, d, d}.Concat(values).ToArray())
        End Function

        ''' Months fm/fy to tm/ty; a, b: inspection and installation types counted; e: InvalidPeriod where reversed.
        Protected Shared Function Dgeg(columns As String, condition As String, s As Boolean, fm As Integer, fy As Integer, tm As Integer, ty As Integer, ByRef a As Integer, ByRef b As Integer, p As Long, d As Long, ByRef e As String, ParamArray values As Object()) As DataTable
            Dim f = New Date(fy, fm, 1), u = New Date(ty, tm, 1).AddMonths(1).AddDays(-1)
            e = If(f > u, "InvalidPeriod", "")
            Dim r = Count(columns, condition, s, f, u, p, d, values)
            a = r.DefaultView.ToTable(True, "inspectionType").Rows.Count
            b = r.DefaultView.ToTable(True, "installationType").Rows.Count
            Return r
        End Function

        ''' Technician t's (0: any) at workshop (entity) w (0: any); n: the period's weekdays.
        Protected Shared Function Management(columns As String, t As Integer, w As Long, s As Boolean, f As Date, u As Date, p As Integer, d As Long, ByRef n As Integer) As DataTable
            n = Enumerable.Range(0, Math.Max(0, (u - f).Days + 1)).Count(Function(i) f.AddDays(i).DayOfWeek Mod 6 <> 0)
            Return Count(columns, "? IN (0, inspectorId) AND ? IN (0, entityId)", s, f, u, p, d, t, w)
        End Function
    End Class
End Namespace
