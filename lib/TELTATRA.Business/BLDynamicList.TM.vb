Namespace TELTATRA.Business
    Partial Public Class BLDynamicList
        ''' The task list screens (see Task.ListTasks); isOwnTasksOnly keeps the user's own tasks.
        Function GetTaskManagerListing(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, objectId As Long, scheduleId As Integer, filterCondition As String, startDate As String, endDate As String,
                                       pageSize As Integer, pageIndex As Integer, sortingOrder As String, isOwnTasksOnly As Boolean, ByRef recordCount As Integer, Optional taskStatus As String = "", Optional taskType As String = "") As List(Of Global.TaskManager.Task)
            Return Global.TaskManager.Task.ListTasks(New BLBusinessVerticals().GetBusinessVerticalId(clientId, verticalId), userId, entityId, objectId, scheduleId, filterCondition, startDate, endDate, taskStatus, taskType, isOwnTasksOnly, pageSize, pageIndex, sortingOrder, recordCount)
        End Function

        ''' Page of the open non-conformities: answers whose NonConfirmation is set, of the client's inspections of the checklist, object and product (0: any),
        ''' done between the dates, whose task (where there is one) is not complete ('C') and has the status and type ("": any); the user's own (inspector or task owner) where isOwnTasksOnly.
        Function GetAllOpenNCListing(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, checklistId As Long, objectId As Long, productId As Integer, filterCondition As String, startDate As String, endDate As String,
                                     pageSize As Integer, pageIndex As Integer, sortingOrder As String, isOwnTasksOnly As Boolean, ByRef recordCount As Integer, taskStatus As String, taskType As String) As DataTable
            Return Global.TaskManager.Task.TablePage("SELECT d.ID AS ExecutionDetailsId, q.Description AS Question, d.NonConfirmation, d.Observations, s.scheduleId AS ScheduleId, s.scheduleCode AS ScheduleCode, s.scheduleDate AS ScheduleDate, " &
                "s.establishmentId AS ObjectId, o.establishmentName AS ObjectName, t.ID AS TaskId, t.Title AS TaskTitle, t.StatusType, t.TaskType FROM ChecklistExecutionDetails d JOIN ChecklistExecution x ON x.ID = d.ID_PI_ChecklistExecution " &
                "JOIN Schedule s ON s.scheduleId = x.ID_CH_tblAgendamentor LEFT JOIN CheckListConfig q ON q.ID = d.ID_PI_ChecklistConfiguration LEFT JOIN Establishment o ON o.establishmentId = s.establishmentId " &
                "LEFT JOIN TM_Task t ON t.ID_PI_ChecklistExecutionDetails = d.ID AND t.ParentId = 0 WHERE ifnull(d.NonConfirmation, '') <> '' AND ifnull(t.StatusType, '') <> 'C' AND s.clientId = ? AND s.verticalId = ? " &
                "AND ? IN (0, ifnull(x.ID_PI_Checklist, s.checklistId)) AND ? IN (0, s.establishmentId) AND ? IN (0, s.productId) AND (NOT ? OR ? IN (s.inspectorId, t.ID_User_Internal_Owner)) " &
                "AND (? = '' OR date(s.scheduleDate) >= date(?)) AND (? = '' OR date(s.scheduleDate) <= date(?)) AND ? IN ('', ifnull(t.StatusType, '')) AND ? IN ('', ifnull(t.TaskType, '')) " &
                "AND (ifnull(q.Description, '') || ' ' || d.NonConfirmation) LIKE ? ORDER BY s.scheduleDate DESC, d.ID", pageIndex, pageSize, recordCount, sortingOrder, clientId, verticalId, checklistId, objectId, productId,
                isOwnTasksOnly, userId, If(startDate, ""), If(startDate, ""), If(endDate, ""), If(endDate, ""), If(taskStatus, ""), If(taskType, ""), DataHelper.Contains(filterCondition))
        End Function
    End Class
End Namespace
