Namespace PI.Business
    Public Class BLCheckListExecutions
        Function GetChecklistExecutionIdbyScheduleId(scheduleId As Integer) As Long
            Return Convert.ToInt64(DataHelper.Scalar("SELECT min(ID) FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = ?", scheduleId))
        End Function

        ''' True where the inspection of the checklist has another observation, inspection date or result (the technician's, else the system's) than those given.
        Function CheckChangeInObservationDateOrStatus(scheduleId As Integer, observation As String, inspectionDate As Date, checklistId As Integer, technicianResult As String) As Boolean
            Dim stored = TELTATRA.Business.InspectionStatistics.Read(Of TELTATRA.Business.InspectionStatistics)(scheduleId)
            Return stored IsNot Nothing AndAlso stored.ChecklistId = checklistId AndAlso
                (stored.Observation <> observation OrElse stored.InspectionDate.GetValueOrDefault().Date <> inspectionDate.Date OrElse stored.Result <> technicianResult)
        End Function

        ''' Sets on each of the client's inspections the fields the keys name (columns of Schedule; other keys are left out); returns the inspections changed.
        Function MassUpdateCheckListExecutionDatas(clientId As Integer, userId As Integer, scheduleIds As Integer(), dictionaryList As List(Of PI.Entity.CustomDictionary)) As Object
            Dim columns = DataHelper.Query(Of PI.Entity.CustomDictionary)("SELECT name AS ""Key"" FROM pragma_table_info('Schedule') WHERE name NOT IN ('scheduleId', 'clientId')")
            Dim changes = dictionaryList.Select(Function(pair) New With {.Column = columns.FirstOrDefault(Function(column) column.Key.Equals(pair.Key, StringComparison.OrdinalIgnoreCase)), pair.Value}).Where(Function(change) change.Column IsNot Nothing).ToList()
            If changes.Count = 0 Then Return 0
            Dim sql = "UPDATE Schedule SET " & String.Join(", ", changes.Select(Function(change) change.Column.Key & " = ?")) & " WHERE scheduleId = ? AND clientId = ?"
            Return scheduleIds.Sum(Function(scheduleId) DataHelper.Execute(sql, changes.Select(Function(change) CObj(change.Value)).Concat({scheduleId, clientId}).ToArray()))
        End Function
    End Class
End Namespace
