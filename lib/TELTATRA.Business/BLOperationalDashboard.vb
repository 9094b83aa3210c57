Namespace TELTATRA.Business
    Public Class BLOperationalDashboard
        ''' Inspections (of technician user, 0: all) with where their answers were given; filters and sorting o name its text columns.
        Function GetInspectionsLocationData(client As Integer, language As Integer, v As Integer, user As Integer, list As String, f As String, filters As List(Of BLListFilterColumns), o As String, showBy As String, i As Integer, n As Integer, ByRef c As Integer) As DataSet
            Dim columns = {"scheduleCode", "status", "establishmentName", "technician"}, values As New List(Of Object) From {client, v, user, DataHelper.Contains(f)}
            Dim sql = "SELECT scheduleId, scheduleCode, status, establishmentName, technician, max(Lattitude) AS Lattitude, max(Longitude) AS Longitude FROM ScheduleView v LEFT JOIN Establishment USING (establishmentId) JOIN ChecklistExecution x ON ID_CH_tblAgendamentor = scheduleId " &
                "JOIN ChecklistExecutionDetails ON ID_PI_ChecklistExecution = x.ID WHERE v.clientId = ? AND ? IN (0, v.verticalId) AND ? IN (0, inspectorId) AND Lattitude <> '' AND ifnull(scheduleCode, '') || ifnull(establishmentName, '') LIKE ?"
            For Each w In If(filters, New List(Of BLListFilterColumns)).Where(Function(x) columns.Contains(x.ColumnName))
                sql &= " AND " & w.ColumnName & " LIKE ?"
                values.Add(DataHelper.Contains(w.Value))
            Next
            sql &= " GROUP BY scheduleId"
            c = CInt(DataHelper.Scalar("SELECT count(*) FROM (" & sql & ")", values.ToArray()))
            GetInspectionsLocationData = New DataSet()
            GetInspectionsLocationData.Tables.Add(DataHelper.Table(sql & " ORDER BY " & If(columns.Contains(o), o, "scheduleId") & " LIMIT ? OFFSET ?", values.Concat({n, (Math.Max(i, 1) - 1) * n}).ToArray()))
        End Function
    End Class

    Public Class BLListFilterColumns
        Property ColumnName As String
        Property Value As String
    End Class
End Namespace
