Namespace TELTATRA.Business
    Public Class BLOperationalDashboard
        ''' Inspections (of technician user, 0: all) with where their answers were given; filters and sorting name its text columns.
        Function GetInspectionsLocationData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, listCode As String, commonFilter As String, filters As List(Of BLListFilterColumns), sorting As String, showBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As DataSet
            Dim columns = {"scheduleCode", "status", "establishmentName", "technician"}, values As New List(Of Object) From {clientId, verticalId, userId, DataHelper.Contains(commonFilter)}
            Dim sql = "SELECT scheduleId, scheduleCode, status, establishmentName, technician, max(Lattitude) AS Lattitude, max(Longitude) AS Longitude FROM ScheduleView v LEFT JOIN Establishment USING (establishmentId) JOIN ChecklistExecution x ON ID_CH_tblAgendamentor = scheduleId " &
                "JOIN ChecklistExecutionDetails ON ID_PI_ChecklistExecution = x.ID WHERE v.clientId = ? AND ? IN (0, v.verticalId) AND ? IN (0, inspectorId) AND Lattitude <> '' AND ifnull(scheduleCode, '') || ifnull(establishmentName, '') LIKE ?"
            For Each filterColumn In If(filters, New List(Of BLListFilterColumns)).Where(Function(x) columns.Contains(x.ColumnName))
                sql &= " AND " & filterColumn.ColumnName & " LIKE ?"
                values.Add(DataHelper.Contains(filterColumn.Value))
            Next
            sql &= " GROUP BY scheduleId"
            recordCount = CInt(DataHelper.Scalar("SELECT count(*) FROM (" & sql & ")", values.ToArray()))
            GetInspectionsLocationData = New DataSet()
            GetInspectionsLocationData.Tables.Add(DataHelper.Table(sql & " ORDER BY " & If(columns.Contains(sorting), sorting, "scheduleId") & " LIMIT ? OFFSET ?", values.Concat({pageSize, (Math.Max(pageIndex, 1) - 1) * pageSize}).ToArray()))
        End Function
    End Class

    Public Class BLListFilterColumns
        Property ColumnName As String
        Property Value As String
    End Class
End Namespace
