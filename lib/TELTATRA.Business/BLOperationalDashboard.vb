Namespace TELTATRA.Business
    Public Class BLOperationalDashboard
        ''' Inspections (of technician user, 0: all) with where their answers were given; filters and sorting name its text columns.
        Function GetInspectionsLocationData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, listCode As String, commonFilter As String, filters As List(Of BLListFilterColumns), sorting As String, showBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As DataSet
            Dim columns = {"scheduleCode", "status", "establishmentName", "technician"}, values As New List(Of Object) From {clientId, verticalId, userId, DataHelper.Contains(commonFilter)}
            Dim sql = "SELECT scheduleId, scheduleCode, status, establishmentName, technician, max(d.Lattitude) AS Lattitude, max(d.Longitude) AS Longitude FROM ScheduleView v LEFT JOIN Establishment USING (establishmentId) JOIN ChecklistExecution x ON ID_CH_tblAgendamentor = scheduleId " &
                "JOIN ChecklistExecutionDetails d ON ID_PI_ChecklistExecution = x.ID WHERE v.clientId = ? AND ? IN (0, v.verticalId) AND ? IN (0, inspectorId) AND d.Lattitude <> '' AND ifnull(scheduleCode, '') || ifnull(establishmentName, '') LIKE ?"
            For Each filterColumn In If(filters, New List(Of BLListFilterColumns)).Where(Function(x) columns.Contains(x.ColumnName))
                sql &= " AND " & filterColumn.ColumnName & " LIKE ?"
                values.Add(DataHelper.Contains(filterColumn.Value))
            Next
            sql &= " GROUP BY scheduleId"
            recordCount = CInt(DataHelper.Scalar("SELECT count(*) FROM (" & sql & ")", values.ToArray()))
            GetInspectionsLocationData = New DataSet()
            GetInspectionsLocationData.Tables.Add(DataHelper.Table(sql & " ORDER BY " & If(columns.Contains(sorting), sorting, "scheduleId") & " LIMIT ? OFFSET ?", values.Concat({pageSize, (Math.Max(pageIndex, 1) - 1) * pageSize}).ToArray()))
        End Function

        ''' Rows counted by showBy's values, most first (sorting "Name": by value); recordCount gets the number of values.
        Function GetOperationalChartData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, showBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As DataSet
            Dim rows = New BLDynamicList().GetDynamicListAsync(clientId, userId, listCode, strCommonFilter, lstFilter, verticalId).Tables(0).Rows.Cast(Of DataRow)
            Dim groups = rows.GroupBy(Function(row) Convert.ToString(row(showBy))).OrderByDescending(Function(group) If(sorting = "Name", 0, group.Count())).ThenBy(Function(group) group.Key).ToList()
            Dim chart As New DataTable("Table")
            chart.Columns.Add("Name")
            chart.Columns.Add("Total", GetType(Integer))
            For Each group In groups.Skip((Math.Max(pageIndex, 1) - 1) * pageSize).Take(pageSize)
                chart.Rows.Add(group.Key, group.Count())
            Next
            recordCount = groups.Count
            GetOperationalChartData = New DataSet()
            GetOperationalChartData.Tables.Add(chart)
        End Function

        ''' A user has one filter of a list.
        Function SaveFilter(clientId As Integer, verticalId As Integer, listCode As String, filter As PI.Entity.ListsFilter, filterDetails As List(Of PI.Entity.ListsFilterDetails)) As Boolean
            filter.ClientId = clientId : filter.VerticalId = verticalId : filter.ListCode = listCode
            filter.ListsFilterId = Convert.ToInt64(DataHelper.Scalar("SELECT ListsFilterId FROM ListsFilter WHERE ClientId = ? AND VerticalId = ? AND UserId = ? AND ListCode = ?", clientId, verticalId, filter.UserId, listCode))
            Dim savedFilterId = DataHelper.Save("ListsFilter", filter)
            DataHelper.Execute("DELETE FROM ListsFilterDetails WHERE ListsFilterId = ?", savedFilterId)
            For Each detail In filterDetails
                detail.ListsFilterId = savedFilterId
                detail.ListsFilterDetailsId = 0
                DataHelper.Insert("ListsFilterDetails", detail)
            Next
            Return savedFilterId > 0
        End Function
    End Class

    Public Class BLListFilterColumns
        Property ColumnName As String
        Property Value As String

        Function GetFilterColumns(clientId As Integer, verticalId As Integer, userId As Integer, listCode As String) As List(Of BLListFilterColumns)
            Return DataHelper.Query(Of BLListFilterColumns)("SELECT ColumnName, Value FROM ListsFilterDetails d JOIN ListsFilter f ON f.ListsFilterId = d.ListsFilterId WHERE ClientId = ? AND VerticalId = ? AND UserId = ? AND ListCode = ? ORDER BY ListsFilterDetailsId", clientId, verticalId, userId, listCode)
        End Function
    End Class
End Namespace
