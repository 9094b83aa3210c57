Namespace PI.Business
    Public Class BLADOConnection
        ''' Page pageIndex (from 1) of pageSize rows of the query, as a table; recordCount gets all its rows.
        Private Shared Function TablePage(sql As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Long, ParamArray values As Object()) As DataTable
            recordCount = Convert.ToInt64(DataHelper.Scalar("SELECT count(*) FROM (" & sql & ")", values))
            Return DataHelper.Table(sql & " LIMIT ? OFFSET ?", values.Concat({pageSize, (Math.Max(pageIndex, 1) - 1) * pageSize}).ToArray())
        End Function

        ''' The objects of the client's entities with the products the user has for them.
        Function GetAllProductObjectsMapping(clientId As Integer, userId As Integer) As DataTable
            Return DataHelper.Table("SELECT p.ProductID, o.establishmentId AS ObjectId, o.establishmentName AS ObjectName FROM EntityProduct p JOIN Establishment o ON o.entityId = p.EntityID WHERE o.clientId = ? AND p.UserId = ?", clientId, userId)
        End Function

        ''' Entity and object type 0: any.
        Function GetEntityObjectsList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, objectTypeId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT * FROM Establishment WHERE clientId = ? AND verticalId = ? AND ? IN (0, entityId) AND ? IN (0, objectTypeId) AND establishmentName LIKE ? ORDER BY establishmentName",
                pageIndex, pageSize, recordCount, clientId, verticalId, entityId, objectTypeId, DataHelper.Contains(filterCondition))
        End Function

        ''' The tasks raised on the answer, newest first.
        Function GetTaskByListingByExecutionDetailsID(userId As Long, businessVerticalsId As Long, executionDetailsId As Integer, searchText As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Long) As DataSet
            GetTaskByListingByExecutionDetailsID = New DataSet()
            GetTaskByListingByExecutionDetailsID.Tables.Add(TablePage("SELECT * FROM TM_TaskView WHERE ID_PI_ChecklistExecutionDetails = ? AND BusinessVerticalsId = ? AND Title LIKE ? ORDER BY ID DESC",
                pageIndex, pageSize, recordCount, executionDetailsId, businessVerticalsId, DataHelper.Contains(searchText)))
        End Function

        Function UploadBPMActivitySignatureImages(userId As Integer, activityId As Long, fileName As String) As Integer
            Return DataHelper.Execute("INSERT INTO BPMActivitySignatureImages (ActivityExecutionId, FileName, UserId) VALUES (?, ?, ?)", activityId, fileName, userId)
        End Function

        ''' The client's inspections of the vertical, entity, object, status (an InspectionStatus id), product and request type (each 0: any),
        ''' dated between the dates (yyyy-MM-dd, empty: open), whose code or object name contains the filter; newest first.
        Function GetInspectionsListForClientPortal(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Integer, objectId As Long, statusId As Integer, startDate As String, endDate As String,
                                                   filterCondition As String, pageSize As Integer, pageIndex As Integer, productId As Integer, requestTypeId As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT v.scheduleId, v.scheduleCode, v.scheduleDate, v.status, v.InspectionResult, v.technician, o.establishmentId, o.establishmentName, c.checklistName " &
                "FROM ScheduleView v JOIN Establishment o USING (establishmentId) LEFT JOIN Checklist c USING (checklistId) WHERE v.clientId = ? AND ? IN (0, v.verticalId) AND ? IN (0, v.entityId) " &
                "AND ? IN (0, v.establishmentId) AND ? IN (0, (SELECT ID FROM InspectionStatus WHERE Description = v.status)) AND ? IN (0, v.productId) AND ? IN (0, v.requestTypeId) " &
                "AND date(v.scheduleDate) BETWEEN date(IFNULL(NULLIF(?, ''), '0001-01-01')) AND date(IFNULL(NULLIF(?, ''), '9999-12-31')) AND IFNULL(v.scheduleCode, '') || ' ' || IFNULL(o.establishmentName, '') LIKE ? ORDER BY v.scheduleDate DESC",
                pageIndex, pageSize, recordCount, clientId, verticalId, entityId, objectId, statusId, productId, requestTypeId, startDate, endDate, DataHelper.Contains(filterCondition))
        End Function

        Function GetAllObjectInspectionHistory(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objectId As Long, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return GetInspectionsListForClientPortal(clientId, languageId, verticalId, userId, 0, objectId, 0, startDate, endDate, filterCondition, pageSize, pageIndex, 0, 0, recordCount)
        End Function

        ''' The inspection's answers that recorded a non-conformity, with their questions, whose question or text contains the filter.
        Function GetAllInspectionNonConformitiesHistory(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, executionId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT d.ID, q.Description AS Question, d.NonConfirmation, d.CorrectiveAction, d.Observations FROM ChecklistExecutionDetails d LEFT JOIN CheckListConfig q ON q.ID = d.ID_PI_ChecklistConfiguration " &
                "WHERE d.ID_PI_ChecklistExecution = ? AND IFNULL(d.NonConfirmation, '') <> '' AND IFNULL(q.Description, '') || ' ' || d.NonConfirmation LIKE ? ORDER BY q.SortOrder, d.ID",
                pageIndex, pageSize, recordCount, executionId, DataHelper.Contains(filterCondition))
        End Function

        ''' The object's contacts (Contacts of type 'O' under it) whose name or e-mail contains the filter.
        Function GetAllObjectContacts(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objectId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT * FROM Contacts WHERE dbType = 'O' AND dbParentId = ? AND IFNULL(dbContactName, '') || ' ' || IFNULL(dbEmail, '') LIKE ? ORDER BY dbContactName",
                pageIndex, pageSize, recordCount, objectId, DataHelper.Contains(filterCondition))
        End Function

        ''' The client's and vertical's rows of one of the tables the devices look up; no rows for any other name.
        Function GetPIData(clientId As Integer, verticalId As Integer, tableName As String) As DataTable
            Dim table = {"Entity", "Establishment", "InspectionStatus", "TM_TaskStatus", "CriticalCombinations", "ChecklistKPI"}.FirstOrDefault(Function(name) name.Equals(tableName, StringComparison.OrdinalIgnoreCase))
            If table Is Nothing Then Return New DataTable("Table")
            Return DataHelper.Table("SELECT * FROM " & table & " WHERE ClientId = ? AND VerticalId = ?", clientId, verticalId)
        End Function

        ''' TaskManager's reads: the task view with the status's text (Lookup, TaskManagerStatus) in the user's language.
        Private Const AppTasks As String = "SELECT *, (SELECT Description FROM Lookup WHERE LookupType = ? AND ClientId = ? AND LanguageId = ? AND SubDescription = StatusType) AS StatusDescription FROM TM_TaskView WHERE BusinessVerticalsId = ? AND "

        ''' The task's dynamic attributes of the family (those DynamicAttributeConfig gives ObjectTypeId attFamily), as key/value pairs.
        Private Shared Function WithAttributes(task As PI.Entity.Task.Task, clientId As Integer, attFamily As Integer) As PI.Entity.Task.Task
            If task IsNot Nothing Then task.lstAttributes = DataHelper.Query(Of PI.Entity.CustomDictionary)("SELECT AttributeName AS ""Key"", AttributeValue AS ""Value"" FROM DynamicAttributes WHERE ClientId = ? AND ObjectId = ? AND AttributeName IN (SELECT AttributeName FROM DynamicAttributeConfig WHERE ObjectTypeId = ?) ORDER BY AttributeName", clientId, task.ID, attFamily)
            Return task
        End Function

        Private Shared Function TaskProperty(name As String) As System.Reflection.PropertyInfo
            Return GetType(Global.TaskManager.Task).GetProperty(name, System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance)
        End Function

        ''' A task from key/value pairs (Key: a property of the task) on the answer, inspection, entity and product; keys that name none are reported in errorMessage and nothing is saved.
        Function SaveTask(clientId As Integer, languageId As Integer, verticalId As Integer, entityId As Long, productId As Integer, technicianId As Integer, executionDetailsId As Long, scheduleId As Long, lstTask As List(Of PI.Entity.CustomDictionary),
                          taskDetails As List(Of Global.TaskManager.TaskDetails), businessVerticalId As Long, latitude As Double, longitude As Double, ByRef errorMessage As String) As Global.TaskManager.Task
            Dim task As New Global.TaskManager.Task With {.ID_PI_ChecklistExecutionDetails = executionDetailsId, .AgendamentorId_CH_tblAgendamentor = scheduleId, .EntityId = entityId, .ProductId = productId, .Latitude = latitude, .Longitude = longitude}
            errorMessage = String.Join(", ", lstTask.Where(Function(pair) TaskProperty(pair.Key) Is Nothing).Select(Function(pair) pair.Key))
            If errorMessage <> "" Then errorMessage = "Unknown task fields: " & errorMessage : Return Nothing
            For Each pair In lstTask
                Dim member = TaskProperty(pair.Key)
                member.SetValue(task, If(String.IsNullOrEmpty(pair.Value), Nothing, Convert.ChangeType(pair.Value, If(Nullable.GetUnderlyingType(member.PropertyType), member.PropertyType), Globalization.CultureInfo.InvariantCulture)))
            Next
            Return task.SaveOrUpdateTaskManagerList(technicianId, task, taskDetails, businessVerticalId)
        End Function

        ''' The task by its id, else (taskId 0) the one on the answer; in the entity and inspection (activityId) where given (0: any), with its attributes. For the iPad, image paths as URLs.
        Function GetTaskManagerbyId(clientId As Integer, languageId As Integer, verticalId As Long, userId As Integer, attFamily As Integer, executionDetailsId As Long, taskId As Long, businessVerticalId As Integer, activityId As Long, entityId As Long, isIPAD As Boolean) As PI.Entity.Task.Task
            Dim task = Global.TaskManager.Task.WithDetails(DataHelper.QueryFirst(Of PI.Entity.Task.Task)(AppTasks & "(ID = ? OR ? = 0 AND ID_PI_ChecklistExecutionDetails = ? AND ParentId = 0) AND ? IN (0, ProjectId) AND ? IN (0, AgendamentorId_CH_tblAgendamentor) ORDER BY ID DESC",
                CInt(PI.Entity.Lookup.LookupTypes.TaskManagerStatus), clientId, languageId, businessVerticalId, taskId, taskId, executionDetailsId, entityId, activityId))
            If isIPAD AndAlso task IsNot Nothing Then task.lstTaskDetails.SelectMany(Function(detail) detail.lstImages.Concat({detail})).ToList().ForEach(Sub(detail) detail.ImagePath = New TELTATRA.Business.BLReportGeneration().GetFileURL(detail.ImagePath & detail.ImageId))
            Return WithAttributes(task, clientId, attFamily)
        End Function

        ''' Page of the inspection's tasks (the user's own, created or owned, where userId is not 0) whose title or description holds the filter.
        Function GetTaskListByScheduleId(clientId As Integer, languageId As Integer, verticalId As Long, userId As Long, businessVerticalId As Long, scheduleId As Integer, attFamily As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Integer) As List(Of PI.Entity.Task.Task)
            Return DataHelper.Page(Of PI.Entity.Task.Task)(AppTasks & "AgendamentorId_CH_tblAgendamentor = ? AND ? IN (0, CreatedBy, ID_User_Internal_Owner) AND " & Global.TaskManager.Task.TextFilter & " ORDER BY ID", pageIndex, pageSize, recordCount, Nothing,
                CInt(PI.Entity.Lookup.LookupTypes.TaskManagerStatus), clientId, languageId, businessVerticalId, scheduleId, userId, DataHelper.Contains(filterCondition)).Select(Function(task) WithAttributes(Global.TaskManager.Task.WithDetails(task), clientId, attFamily)).ToList()
        End Function

        Function GetSubTaskListsPaging(clientId As Integer, verticalId As Long, taskId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Integer) As DataTable
            Return Global.TaskManager.Task.TablePage("SELECT * FROM TM_TaskView WHERE BusinessVerticalsId = ? AND ParentId = ? AND " & Global.TaskManager.Task.TextFilter & " ORDER BY ID", pageIndex, pageSize, recordCount, Nothing,
                New TELTATRA.Business.BLBusinessVerticals().GetBusinessVerticalId(clientId, verticalId), taskId, DataHelper.Contains(filterCondition))
        End Function

        ''' The inspection's tasks (the user's own where userId is not 0), as JSON.
        Function GetAllTaskListPaging(userId As Long, businessVerticalId As Long, scheduleId As Integer, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer) As String
            Return Newtonsoft.Json.JsonConvert.SerializeObject(Global.TaskManager.Task.TablePage("SELECT * FROM TM_TaskView WHERE BusinessVerticalsId = ? AND AgendamentorId_CH_tblAgendamentor = ? AND ? IN (0, CreatedBy, ID_User_Internal_Owner) AND " &
                Global.TaskManager.Task.TextFilter & " ORDER BY ID", pageIndex, pageSize, recordCount, sortingOrder, businessVerticalId, scheduleId, userId, DataHelper.Contains(filterCondition)))
        End Function

        ''' The entity's tasks of the product (0: any; the task's or its inspection's), the user's own where userId is not 0, newest first.
        Function GetEntityTaskListPagingBO(businessVerticalId As Long, entityId As Long, productId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer, userId As Integer) As DataTable
            Return Global.TaskManager.Task.TablePage("SELECT * FROM TM_TaskView WHERE BusinessVerticalsId = ? AND ProjectId = ? AND ? IN (0, ProductId, ScheduleProductId) AND ? IN (0, CreatedBy, ID_User_Internal_Owner) AND " &
                Global.TaskManager.Task.TextFilter & " ORDER BY ID DESC", pageIndex, pageSize, recordCount, sortingOrder, businessVerticalId, entityId, productId, userId, DataHelper.Contains(filterCondition))
        End Function

        Function GetEntityTaskListPaging(clientId As Integer, verticalId As Long, businessVerticalId As Long, entityId As Long, productId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer, userId As Integer) As String
            Return Newtonsoft.Json.JsonConvert.SerializeObject(GetEntityTaskListPagingBO(businessVerticalId, entityId, productId, filterCondition, pageIndex, pageSize, sortingOrder, recordCount, userId))
        End Function

        ''' The project's (entity's) tasks as the filters select them, as JSON.
        Function GetTaskListbyProjectId(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long, taskFilters As BaseFilters, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Integer) As String
            Dim filters = If(taskFilters, New BaseFilters())
            Return Newtonsoft.Json.JsonConvert.SerializeObject(Global.TaskManager.Task.ListTasks(New TELTATRA.Business.BLBusinessVerticals().GetBusinessVerticalId(clientId, verticalId), userId, projectId, "", 0, filters.commonFilter,
                filters.StartDate, filters.EndDate, filters.taskStatus, filters.taskType, False, pageSize, pageIndex, Nothing, recordCount))
        End Function
    End Class
End Namespace
