Imports System.Text.RegularExpressions
Imports TELTATRA.Business

Namespace TaskManager
    ''' A task (table TM_Task) on an inspection's answer, an entity or another task (ParentId: a sub-task); reads go through TM_TaskView.
    Public Class Task
        Property ID As Long
        Property ParentId As Long
        Property BusinessVerticalsId As Long
        Property ID_PI_ChecklistExecutionDetails As Long?
        Property AgendamentorId_CH_tblAgendamentor As Long?
        Property EntityId As Long
        Property ProductId As Integer
        Property Title As String
        Property Description As String
        Property StatusType As String = ""
        Property TaskStatus As Long?
        Property TaskType As String
        Property ID_User_Internal_Owner As Long?
        Property isShowContactUsers As Boolean?
        Property DueDate As Date?
        Property Latitude As Double
        Property Longitude As Double
        Property CreatedBy As Long
        Property CreatedDate As Date?
        Property UpdatedBy As Long
        Property UpdatedDate As Date?
        Property ScheduleCode As String
        Property ObjectId As Long
        Property ObjectName As String
        Property ProjectId As Long
        Property EntityName As String
        Property OwnerName As String
        Property Question As String
        Property TaskDetails As TaskDetails
        Property lstTaskDetails As New List(Of TaskDetails)

        Private Const View As String = "SELECT * FROM TM_TaskView WHERE "
        Friend Const TextFilter As String = "(ifnull(Title, '') || ' ' || ifnull(Description, '')) LIKE ?"

        ''' The task with its notes (each with its images) and the latest note as TaskDetails.
        Shared Function WithDetails(Of T As Task)(task As T) As T
            If task Is Nothing Then Return Nothing
            task.lstTaskDetails = New TaskDetails().GetAllTaskDetails(task.ID, 0)
            task.TaskDetails = task.lstTaskDetails.LastOrDefault()
            Return task
        End Function

        ''' Page pageIndex (from 1) of the query's rows as a table, ordered as sorting names; recordCount gets all.
        Shared Function TablePage(sql As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, sorting As String, ParamArray values As Object()) As DataTable
            recordCount = Convert.ToInt32(DataHelper.Scalar("SELECT count(*) FROM (" & sql & ")", values))
            If sorting IsNot Nothing AndAlso Regex.IsMatch(sorting, "^\w+( (?i:asc|desc))?$") Then sql = "SELECT * FROM (" & sql & ") ORDER BY " & sorting
            Return DataHelper.Table(sql & " LIMIT ? OFFSET ?", values.Concat({pageSize, (Math.Max(pageIndex, 1) - 1) * pageSize}).ToArray())
        End Function

        ''' The main task (not a sub-task) raised on the inspection answer.
        Function GetTaskManager(executionDetailsId As Long, businessVerticalId As Long) As Task
            Return WithDetails(DataHelper.QueryFirst(Of Task)(View & "ID_PI_ChecklistExecutionDetails = ? AND ? <> 0 AND BusinessVerticalsId = ? AND ParentId = 0 ORDER BY ID DESC", executionDetailsId, executionDetailsId, businessVerticalId))
        End Function

        ''' By the task's id, else (taskId 0) the task of the inspection answer.
        Function GetTaskManagerbyId(executionDetailsId As Long, taskId As Long, businessVerticalId As Long) As Task
            If taskId = 0 Then Return GetTaskManager(executionDetailsId, businessVerticalId)
            Return WithDetails(DataHelper.QueryFirst(Of Task)(View & "ID = ? AND BusinessVerticalsId = ?", taskId, businessVerticalId))
        End Function

        Function GetTaskManagerList(scheduleId As Long, businessVerticalId As Long) As List(Of Task)
            Return DataHelper.Query(Of Task)(View & "AgendamentorId_CH_tblAgendamentor = ? AND BusinessVerticalsId = ? ORDER BY ID", scheduleId, businessVerticalId).Select(AddressOf WithDetails).ToList()
        End Function

        ''' Inserts (ID 0) or updates the task, stamping who and when; returns it read back, Nothing where no task has the ID.
        Function SaveOrUpdateTask(technicianId As Integer, task As Task, businessVerticalId As Long) As Task
            task.BusinessVerticalsId = businessVerticalId
            task.UpdatedBy = technicianId
            task.UpdatedDate = BaseBusiness.GetCurrentDateTime()
            If task.ID = 0 Then task.CreatedBy = technicianId : task.CreatedDate = task.UpdatedDate
            Return GetTaskManagerbyId(0, DataHelper.Save("TM_Task", task), businessVerticalId)
        End Function

        Function SaveOrUpdateTaskManager(technicianId As Integer, task As Task, taskDetails As TaskDetails, imageData As String, businessVerticalId As Long) As Task
            Dim details As New List(Of TaskDetails)
            If taskDetails IsNot Nothing Then taskDetails.imageData = imageData : details.Add(taskDetails)
            Return SaveOrUpdateTaskManagerList(technicianId, task, details, businessVerticalId)
        End Function

        ''' Saves the task, then each of the details that holds a note or an image.
        Function SaveOrUpdateTaskManagerList(technicianId As Integer, task As Task, taskDetails As List(Of TaskDetails), businessVerticalId As Long) As Task
            Dim saved = SaveOrUpdateTask(technicianId, task, businessVerticalId)
            If saved Is Nothing Then Return Nothing
            For Each detail In If(taskDetails, New List(Of TaskDetails)).Where(Function(item) Not String.IsNullOrEmpty(item.imageData) OrElse Not String.IsNullOrEmpty(item.Description))
                detail.ID_TM_Task = saved.ID
                detail.CreatedBy = technicianId
                detail.SaveOrUpdateTaskManagerDetails(detail, detail.imageData)
            Next
            Return WithDetails(saved)
        End Function

        ''' The mail about the task: (0) the technician's name, (1) subject, (2) body with $Status$ where the status goes, (3) the inspection's id.
        Function GetEmailNotificationDetails(technicianId As Integer, task As Task, clientId As Integer, languageId As Integer, verticalId As Integer) As List(Of String)
            Dim technicianName = Convert.ToString(DataHelper.Scalar("SELECT ifnull(EmployeeName, UserName) FROM Users WHERE UserId = ?", technicianId))
            Return New List(Of String) From {technicianName, "Task: " & task.Title,
                String.Format("Task ""{0}"" ({1} {2}): $Status$.{3}{4}{3}By {5}, {6:g}", task.Title, task.ScheduleCode, task.ObjectName, Environment.NewLine, task.Description, technicianName, task.UpdatedDate),
                Convert.ToString(task.AgendamentorId_CH_tblAgendamentor)}
        End Function

        ''' Deletes the tasks the condition (two ? for one value) selects, their details with them.
        Private Shared Function DeleteTasks(condition As String, value As Long) As Boolean
            DataHelper.Execute("DELETE FROM TM_TaskDetails WHERE ID_TM_Task IN (SELECT ID FROM TM_Task WHERE " & condition & ")", value, value)
            Return DataHelper.Execute("DELETE FROM TM_Task WHERE " & condition, value, value) > 0
        End Function

        ''' Deletes the tasks of the inspection answer, with their sub-tasks.
        Function DeleteTaskManager(technicianId As Integer, checklistExecutionDetailsId As Long) As Boolean
            Return DeleteTasks("ID_PI_ChecklistExecutionDetails = ? OR ParentId IN (SELECT ID FROM TM_Task WHERE ID_PI_ChecklistExecutionDetails = ?)", checklistExecutionDetailsId)
        End Function

        Function DeleteTaskbyId(taskId As Long) As Boolean
            Return DeleteTasks("ID = ? OR ParentId = ?", taskId)
        End Function

        ''' The inspection answer the tasks are raised on: question, answer, inspection, object, checklist, inspector, and its count of tasks.
        Function GetTaskManagerHeader(executionDetailsId As Long, businessVerticalsId As Long, clientId As Integer, verticalId As Integer) As List(Of TaskHeader)
            Return DataHelper.Query(Of TaskHeader)("SELECT d.ID AS ExecutionDetailsId, q.Description AS Question, d.NonConfirmation, d.Observations, s.scheduleId AS ScheduleId, s.scheduleCode AS ScheduleCode, s.scheduleDate AS ScheduleDate, " &
                "o.establishmentName AS ObjectName, c.checklistName AS ChecklistName, u.UserName AS InspectorName, (SELECT count(*) FROM TM_Task WHERE ID_PI_ChecklistExecutionDetails = d.ID AND BusinessVerticalsId = ?) AS TaskCount " &
                "FROM ChecklistExecutionDetails d JOIN ChecklistExecution x ON x.ID = d.ID_PI_ChecklistExecution JOIN Schedule s ON s.scheduleId = x.ID_CH_tblAgendamentor LEFT JOIN CheckListConfig q ON q.ID = d.ID_PI_ChecklistConfiguration " &
                "LEFT JOIN Establishment o ON o.establishmentId = s.establishmentId LEFT JOIN Checklist c ON c.checklistId = s.checklistId LEFT JOIN Users u ON u.UserId = s.inspectorId WHERE d.ID = ? AND s.clientId = ? AND s.verticalId = ?",
                businessVerticalsId, executionDetailsId, clientId, verticalId)
        End Function

        ''' Page of the tasks of the inspections listed in scheduleIds ("1,2,3") whose title or description holds the filter.
        Function GetAllTaskListPaging(businessVerticalId As Long, scheduleIds As String, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer) As List(Of Task)
            Return DataHelper.Page(Of Task)(View & "BusinessVerticalsId = ? AND ',' || ? || ',' LIKE '%,' || AgendamentorId_CH_tblAgendamentor || ',%' AND " & TextFilter & " ORDER BY ID", pageIndex, pageSize, recordCount, sortingOrder,
                                            businessVerticalId, scheduleIds, DataHelper.Contains(filterCondition)).Select(AddressOf WithDetails).ToList()
        End Function

        Function GetAllSubTaskListPaging(businessVerticalId As Long, taskId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer) As List(Of Task)
            Return DataHelper.Page(Of Task)(View & "BusinessVerticalsId = ? AND ParentId = ? AND " & TextFilter & " ORDER BY ID", pageIndex, pageSize, recordCount, sortingOrder, businessVerticalId, taskId, DataHelper.Contains(filterCondition)).
                Select(AddressOf WithDetails).ToList()
        End Function

        ''' Page of the tasks of the entities and objects listed ("1,2"; "" or "0": all) and the inspection (0: all), created between the dates ("": open),
        ''' with the status and type ("": all) and the filter in title or description; only the user's own (created or owned) where isOwnTasksOnly.
        Shared Function ListTasks(businessVerticalId As Long, userId As Long, entityIds As String, objectIds As String, scheduleId As Long, filterCondition As String, startDate As String, endDate As String,
                                  taskStatus As String, taskType As String, isOwnTasksOnly As Boolean, pageSize As Integer, pageIndex As Integer, sortingOrder As String, ByRef recordCount As Integer) As List(Of Task)
            Return DataHelper.Page(Of Task)(View & "BusinessVerticalsId = ? AND (NOT ? OR ? IN (CreatedBy, ID_User_Internal_Owner)) AND (? IN ('', '0') OR ',' || ? || ',' LIKE '%,' || ProjectId || ',%') " &
                "AND (? IN ('', '0') OR ',' || ? || ',' LIKE '%,' || ObjectId || ',%') AND ? IN (0, AgendamentorId_CH_tblAgendamentor) AND (? = '' OR date(CreatedDate) >= date(?)) AND (? = '' OR date(CreatedDate) <= date(?)) " &
                "AND ? IN ('', StatusType) AND ? IN ('', TaskType) AND " & TextFilter & " ORDER BY ID DESC", pageIndex, pageSize, recordCount, sortingOrder, businessVerticalId, isOwnTasksOnly, userId,
                If(entityIds, ""), If(entityIds, ""), If(objectIds, ""), If(objectIds, ""), scheduleId, If(startDate, ""), If(startDate, ""), If(endDate, ""), If(endDate, ""), If(taskStatus, ""), If(taskType, ""), DataHelper.Contains(filterCondition))
        End Function

        Function GetAllTaskList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, objectId As Long, scheduleId As Integer, filterCondition As String, startDate As String, endDate As String,
                                pageSize As Integer, pageIndex As Integer, sortingOrder As String, isOwnTasksOnly As Boolean, ByRef recordCount As Integer) As List(Of Task)
            Return ListTasks(New BLBusinessVerticals().GetBusinessVerticalId(clientId, verticalId), userId, entityId, objectId, scheduleId, filterCondition, startDate, endDate, "", "", isOwnTasksOnly, pageSize, pageIndex, sortingOrder, recordCount)
        End Function

        ''' For the client portal: entityIds and objectIds list the ones the portal's user may see.
        Function GetAllTaskListCP(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityIds As String, objectIds As String, scheduleId As Integer, filterCondition As String, startDate As String, endDate As String,
                                  pageSize As Integer, pageIndex As Integer, sortingOrder As String, isOwnTasksOnly As Boolean, businessVerticalId As Long, ByRef recordCount As Integer) As List(Of Task)
            Return ListTasks(businessVerticalId, userId, entityIds, objectIds, scheduleId, filterCondition, startDate, endDate, "", "", isOwnTasksOnly, pageSize, pageIndex, sortingOrder, recordCount)
        End Function
    End Class
End Namespace
