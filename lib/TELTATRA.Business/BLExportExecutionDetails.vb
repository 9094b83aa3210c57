Namespace TELTATRA.Business
    ''' The inspections' answers, for analysis and export of results.
    Public Class BLExportExecutionDetails
        ''' An empty AssetNo (object code), checklist 0 and empty dates take any; the dates bound the schedule date where filterScheduleDate,
        ''' else the execution's end date; a pageSize of 0 or less (the Excel export) takes every row.
        Function GetExecutionDetailsPaging(AssetNo As String, checklistID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, filterScheduleDate As Boolean, startDate As String, endDate As String) As DataTable
            Return Global.TaskManager.Task.TablePage("SELECT * FROM (SELECT d.ID AS ExecutionDetailsId, s.scheduleCode AS ScheduleCode, s.scheduleDate AS ScheduleDate, x.EndDate AS ExecutionDate, o.establishmentCode AS AssetNo, o.establishmentName AS ObjectName, " &
                "c.checklistName AS ChecklistName, q.Description AS Question, d.Scale, d.Observations, d.NonConfirmation, CASE WHEN ? THEN s.scheduleDate ELSE x.EndDate END AS FilterDate " &
                "FROM ChecklistExecutionDetails d JOIN ChecklistExecution x ON x.ID = d.ID_PI_ChecklistExecution JOIN Schedule s ON s.scheduleId = x.ID_CH_tblAgendamentor LEFT JOIN Establishment o ON o.establishmentId = s.establishmentId " &
                "LEFT JOIN Checklist c ON c.checklistId = ifnull(x.ID_PI_Checklist, s.checklistId) LEFT JOIN CheckListConfig q ON q.ID = d.ID_PI_ChecklistConfiguration " &
                "WHERE ? IN ('', o.establishmentCode) AND ? IN (0, ifnull(x.ID_PI_Checklist, s.checklistId)) AND (ifnull(q.Description, '') || ' ' || ifnull(d.Observations, '')) LIKE ?) " &
                "WHERE (? = '' OR date(FilterDate) >= date(?)) AND (? = '' OR date(FilterDate) <= date(?)) ORDER BY ScheduleDate, ExecutionDetailsId", If(pageSize > 0, pageIndex, 1), If(pageSize > 0, pageSize, -1), recordCount, Nothing,
                filterScheduleDate, If(AssetNo, ""), checklistID, DataHelper.Contains(filterCondition), If(startDate, ""), If(startDate, ""), If(endDate, ""), If(endDate, ""))
        End Function
    End Class
End Namespace
