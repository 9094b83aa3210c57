Imports PI.Entity

Namespace TELTATRA.Business
    Public Class BLOperationalDashboard
        ''' Inspections (of technician user, 0: all) with where their answers were given; filters and sorting name its text columns.
        Function GetInspectionsLocationData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, listCode As String, commonFilter As String, filters As List(Of BLListFilterColumns), sorting As String, showBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As DataSet
            ' Only these four column names may reach the SQL text; values holds the bound
            ' parameters in placeholder order: client, vertical, user, common filter, then one per
            ' accepted filter, and finally limit and offset.
            Dim columns = {"scheduleCode", "status", "establishmentName", "technician"}, values As New List(Of Object) From {clientId, verticalId, userId, DataHelper.Contains(commonFilter)}
            ' A vertical or user of 0 disables that condition; answers with an empty Lattitude are
            ' left out, and max reduces each schedule's answer coordinates to one value each once
            ' grouped. ifnull keeps a null code or name from nulling the joined text that the
            ' common filter is matched against.
            Dim sql = "SELECT scheduleId, scheduleCode, status, establishmentName, technician, max(d.Lattitude) AS Lattitude, max(d.Longitude) AS Longitude FROM ScheduleView v LEFT JOIN Establishment USING (establishmentId) JOIN ChecklistExecution x ON ID_CH_tblAgendamentor = scheduleId " &
                "JOIN ChecklistExecutionDetails d ON ID_PI_ChecklistExecution = x.ID WHERE v.clientId = ? AND ? IN (0, v.verticalId) AND ? IN (0, inspectorId) AND d.Lattitude <> '' AND ifnull(scheduleCode, '') || ifnull(establishmentName, '') LIKE ?"
            ' A null filters list counts as empty, and filters naming any other column are
            ' dropped, so the column names concatenated below come only from the fixed list.
            For Each filterColumn In If(filters, New List(Of BLListFilterColumns)).Where(Function(x) columns.Contains(x.ColumnName))
                sql &= " AND " & filterColumn.ColumnName & " LIKE ?"
                values.Add(DataHelper.Contains(filterColumn.Value))
            Next
            sql &= " GROUP BY scheduleId"
            ' Wrapping the grouped query counts schedules rather than answer rows, using the same
            ' bound values.
            recordCount = CInt(DataHelper.Scalar("SELECT count(*) FROM (" & sql & ")", values.ToArray()))
            GetInspectionsLocationData = New DataSet()
            ' Sorting is used only when it is one of the four names, otherwise scheduleId.
            ' pageIndex is 1-based and clamped: index 3 with size 10 gives OFFSET 20, and index 0
            ' or 1 gives OFFSET 0.
            GetInspectionsLocationData.Tables.Add(DataHelper.Table(sql & " ORDER BY " & If(columns.Contains(sorting), sorting, "scheduleId") & " LIMIT ? OFFSET ?", values.Concat({pageSize, (Math.Max(pageIndex, 1) - 1) * pageSize}).ToArray()))
        End Function

        ''' Rows counted by showBy's values, most first (sorting "Name": by value); recordCount gets the number of values.
        Function GetOperationalChartData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, showBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As DataSet
            ' The rows come from the dynamic list for the same client, user, list, filters and
            ' vertical; the chart is built in memory from its first table.
            Dim rows = New BLDynamicList().GetDynamicListAsync(clientId, userId, listCode, strCommonFilter, lstFilter, verticalId).Tables(0).Rows.Cast(Of DataRow)
            ' Null cells convert to an empty string and group together. With sorting "Name" every
            ' group scores 0, which leaves only the key order: counts A 3, B 5, C 3 order as B, A,
            ' C by default and as A, B, C by name.
            Dim groups = rows.GroupBy(Function(row) Convert.ToString(row(showBy))).OrderByDescending(Function(group) If(sorting = "Name", 0, group.Count())).ThenBy(Function(group) group.Key).ToList()
            Dim chart As New DataTable("Table")
            chart.Columns.Add("Name")
            chart.Columns.Add("Total", GetType(Integer))
            ' The same 1-based paging as the location data, applied to the sorted groups.
            For Each group In groups.Skip((Math.Max(pageIndex, 1) - 1) * pageSize).Take(pageSize)
                chart.Rows.Add(group.Key, group.Count())
            Next
            recordCount = groups.Count
            GetOperationalChartData = New DataSet()
            GetOperationalChartData.Tables.Add(chart)
        End Function

        ''' A user has one filter of a list.
        Function SaveFilter(clientId As Integer, verticalId As Integer, listCode As String, filter As PI.Entity.ListsFilter, filterDetails As List(Of PI.Entity.ListsFilterDetails)) As Boolean
            ' The list key fields come from the arguments and override whatever the caller set on
            ' filter.
            filter.ClientId = clientId : filter.VerticalId = verticalId : filter.ListCode = listCode
            ' Reusing the id of the user's existing filter for this list keeps one filter per user
            ' and list; Convert.ToInt64 turns a Nothing result into 0.
            filter.ListsFilterId = Convert.ToInt64(DataHelper.Scalar("SELECT ListsFilterId FROM ListsFilter WHERE ClientId = ? AND VerticalId = ? AND UserId = ? AND ListCode = ?", clientId, verticalId, filter.UserId, listCode))
            Dim savedFilterId = DataHelper.Save("ListsFilter", filter)
            ' The saved details are replaced wholesale: the old rows go first, then the given ones
            ' are inserted.
            DataHelper.Execute("DELETE FROM ListsFilterDetails WHERE ListsFilterId = ?", savedFilterId)
            For Each detail In filterDetails
                detail.ListsFilterId = savedFilterId
                ' The id is cleared so each detail is inserted as a new row, even one read back
                ' from an earlier save.
                detail.ListsFilterDetailsId = 0
                DataHelper.Insert("ListsFilterDetails", detail)
            Next
            Return savedFilterId > 0
        End Function

        ''' Answers d (questions c) of executions e ended in the period, of the client's inspections s of user, vertical and object (0: any); values in the parameters' order.
        Private Const Executed = " FROM Schedule s JOIN ChecklistExecution e ON e.ID_CH_tblAgendamentor = s.scheduleId LEFT JOIN ChecklistExecutionDetails d ON d.ID_PI_ChecklistExecution = e.ID LEFT JOIN CheckListConfig c ON c.ID = d.ID_PI_ChecklistConfiguration " &
            "WHERE ? IN (0, s.inspectorId) AND s.clientId = ? AND ? IN (0, s.verticalId) AND ? IN (0, s.establishmentId) AND date(e.EndDate) BETWEEN date(?) AND date(?)"

        ''' <summary>
        ''' Prefixes the shared clause with one aggregate expression; the six values bind in the
        ''' order of Executed's placeholders.
        ''' </summary>
        Private Shared Function Measure(expression As String, userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Long
            Return Convert.ToInt64(DataHelper.Scalar("SELECT " & expression & Executed, userId, clientId, verticalId, objectId, fromDate, toDate))
        End Function

        Function GetMyFavoriteConditions(filterId As Integer) As List(Of PI.Entity.DashBoard.FilterCondition)
            ' Ordered by detail id, so the conditions come back in a stable order.
            Return DataHelper.Query(Of PI.Entity.DashBoard.FilterCondition)("SELECT * FROM ListsFilterDetails WHERE ListsFilterId = ? ORDER BY ListsFilterDetailsId", filterId)
        End Function

        Function DeleteUserFavFilter(filterId As Long) As Boolean
            ' Details are deleted before their filter; the result reports only whether the filter
            ' row itself was removed.
            DataHelper.Execute("DELETE FROM ListsFilterDetails WHERE ListsFilterId = ?", filterId)
            Return DataHelper.Execute("DELETE FROM ListsFilter WHERE ListsFilterId = ?", filterId) > 0
        End Function

        Function ExecutedInspectionCount(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Long
            ' DISTINCT is needed because the answer join repeats a schedule once per answer.
            Return Measure("count(DISTINCT s.scheduleId)", userId, clientId, verticalId, objectId, fromDate, toDate)
        End Function

        Function GetTotalExecutedResponseCount(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Long
            ' count(d.ID) skips the nulls that the left join gives for executions without answers,
            ' so those executions add nothing.
            Return Measure("count(d.ID)", userId, clientId, verticalId, objectId, fromDate, toDate)
        End Function

        Function GetTotalExecutedNegativeResponseCount(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Long
            ' The Negative condition evaluates to 1 or 0 in SQLite, so its sum counts the negative
            ' answers.
            Return Measure("sum(" & InspectionStatistics.Negative & ")", userId, clientId, verticalId, objectId, fromDate, toDate)
        End Function

        ''' Negative answers per executed inspection; the negative answers; the executed inspections.
        Function GetNonConfirmityAverage(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Tuple(Of Decimal, Long, Long)
            Dim negativeCount = GetTotalExecutedNegativeResponseCount(userId, clientId, verticalId, objectId, fromDate, toDate)
            Dim inspectionCount = ExecutedInspectionCount(userId, clientId, verticalId, objectId, fromDate, toDate)
            ' Rounded to two places: 7 negatives over 3 inspections give 2.33, and no inspections
            ' give 0 rather than a division by zero.
            Return Tuple.Create(If(inspectionCount = 0, 0D, Math.Round(CDec(negativeCount) / inspectionCount, 2)), negativeCount, inspectionCount)
        End Function

        ''' The five questions answered negatively most often: the critical ones (of a critical combination), then the other (significant) ones.
        Function GetTop5NegativeResponseDetails(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Tuple(Of List(Of NegativeResponseDetails), List(Of NegativeResponseDetails))
            ' The critical condition is concatenated, not bound, so the six values keep their
            ' positions; ties in count go to the lower question id, which keeps the five stable.
            Dim topFive = Function(criticalCondition As String) DataHelper.Query(Of NegativeResponseDetails)("SELECT c.ID AS QuestionId, c.Description, count(*) AS ResponseCount" & Executed & " AND " & InspectionStatistics.Negative & " AND " & criticalCondition &
                " GROUP BY c.ID ORDER BY ResponseCount DESC, c.ID LIMIT 5", userId, clientId, verticalId, objectId, fromDate, toDate)
            Return Tuple.Create(topFive(InspectionStatistics.Critical), topFive("NOT " & InspectionStatistics.Critical))
        End Function

        ''' The shortest, average and longest time from start to end of the executions.
        Function GetAverageInspectionDuration(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Dictionary(Of String, String)
            ' julianday differences are in days, and times 1440 they become minutes: 10:00 to
            ' 11:30 gives 0.0625 days, or 90 minutes. DISTINCT e.ID collapses the answer join to
            ' one row per execution so each execution counts once in the average.
            Dim minutes = DataHelper.Table("SELECT DISTINCT e.ID, (julianday(e.EndDate) - julianday(e.StartDate)) * 1440 AS Minutes" & Executed & " AND e.StartDate IS NOT NULL", userId, clientId, verticalId, objectId, fromDate, toDate).
                Rows.Cast(Of DataRow)().Select(Function(row) Convert.ToDouble(row("Minutes"))).DefaultIfEmpty(0).ToList()
            ' Rounded to whole minutes, so 90 shows as 01:30:00.
            Dim duration = Function(value As Double) TimeSpan.FromMinutes(Math.Round(value)).ToString()
            ' DefaultIfEmpty(0) above keeps Min, Average and Max from throwing when no execution
            ' matched; all three then read 00:00:00.
            Return New Dictionary(Of String, String) From {{"Shortest", duration(minutes.Min())}, {"Average", duration(minutes.Average())}, {"Longest", duration(minutes.Max())}}
        End Function

        ''' The figures per day (dateFilterType 1), year (3) or else month of the period, and those of the same period one year before.
        Function GetQuantitativeAnalysis(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date, dateFilterType As Integer) As Tuple(Of List(Of QuantitativeAnalysisData), HomologAverageData)
            ' Any type other than 1 or 3 groups by month.
            Dim periodFormat = If(dateFilterType = 1, "%Y-%m-%d", If(dateFilterType = 3, "%Y", "%Y-%m"))
            ' The format is bound first because strftime's placeholder comes before those of
            ' Executed. The zero-padded formats sort as text in time order, and periods without
            ' executions do not appear.
            Dim periods = DataHelper.Query(Of QuantitativeAnalysisData)("SELECT strftime(?, e.EndDate) AS Period, count(DISTINCT s.scheduleId) AS InspectionCount, count(d.ID) AS ResponseCount, sum(" & InspectionStatistics.Negative & ") AS NegativeResponseCount" & Executed &
                " GROUP BY Period ORDER BY Period", periodFormat, userId, clientId, verticalId, objectId, fromDate, toDate)
            ' The comparison period is the same range moved one year back; its figures come from
            ' GetNonConfirmityAverage.
            Dim homolog As New HomologAverageData With {.FromDate = fromDate.AddYears(-1), .ToDate = toDate.AddYears(-1)}
            Dim homologFigures = GetNonConfirmityAverage(userId, clientId, verticalId, objectId, homolog.FromDate, homolog.ToDate)
            homolog.NonConfirmityAverage = homologFigures.Item1 : homolog.NegativeResponseCount = homologFigures.Item2 : homolog.InspectionCount = homologFigures.Item3
            Return Tuple.Create(periods, homolog)
        End Function

        ''' The executed inspections counted by result (A approved, P partially approved, F reproved, "": none yet).
        Function InspectionverificationSummary(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Dictionary(Of String, Integer)
            ' ifnull gives inspections without a result the "" key; GROUP BY 1 groups on the first
            ' column, so the dictionary keys cannot repeat.
            Return DataHelper.Table("SELECT ifnull(s.InspectionResult, '') AS Result, count(DISTINCT s.scheduleId) AS Total" & Executed & " GROUP BY 1", userId, clientId, verticalId, objectId, fromDate, toDate).
                Rows.Cast(Of DataRow)().ToDictionary(Function(row) CStr(row("Result")), Function(row) Convert.ToInt32(row("Total")))
        End Function
    End Class

    Public Class BLListFilterColumns
        Property ColumnName As String
        Property Value As String

        Function GetFilterColumns(clientId As Integer, verticalId As Integer, userId As Integer, listCode As String) As List(Of BLListFilterColumns)
            ' Reads the details of the filter that SaveFilter keys by the same client, vertical,
            ' user and list, in detail id order.
            Return DataHelper.Query(Of BLListFilterColumns)("SELECT ColumnName, Value FROM ListsFilterDetails d JOIN ListsFilter f ON f.ListsFilterId = d.ListsFilterId WHERE ClientId = ? AND VerticalId = ? AND UserId = ? AND ListCode = ? ORDER BY ListsFilterDetailsId", clientId, verticalId, userId, listCode)
        End Function
    End Class
End Namespace
