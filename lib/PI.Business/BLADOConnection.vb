Imports PI.Entity
Imports TELTATRA.Business
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Namespace PI.Business
    ''' <summary>
    ''' A data-access class over a SQLite store, reached through DataHelper with positional "?"
    ''' parameters. Most list methods page through TablePage or DataHelper.Page. The recurring test
    ''' "? IN (0, column)" lets an argument of 0 switch a filter off: 0 matches every row, and any
    ''' other value matches only rows whose column equals it. Values must be supplied in exactly the
    ''' order the placeholders appear in the concatenated SQL text.
    ''' </summary>
    Public Class BLADOConnection
        ''' Page pageIndex (from 1) of pageSize rows of the query, as a table; recordCount gets all its rows.
        Private Shared Function TablePage(sql As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Long, ParamArray values As Object()) As DataTable
            ' The whole query is wrapped as a subquery, so the count honours every filter and
            ' grouping but ignores paging. The sql passed in must therefore be a single SELECT
            ' with no trailing semicolon. Its placeholders are bound from the same values as the
            ' page query.
            recordCount = Convert.ToInt64(DataHelper.Scalar("SELECT count(*) FROM (" & sql & ")", values))
            ' LIMIT and OFFSET come last in the text, so pageSize and the offset are appended
            ' after the caller's values. A pageIndex below 1 is treated as 1. For example,
            ' pageIndex 3 with pageSize 20 gives LIMIT 20 OFFSET 40, and pageIndex 0 gives OFFSET
            ' 0.
            Return DataHelper.Table(sql & " LIMIT ? OFFSET ?", values.Concat({pageSize, (Math.Max(pageIndex, 1) - 1) * pageSize}).ToArray())
        End Function

        ''' The objects of the client's entities with the products the user has for them.
        Function GetAllProductObjectsMapping(clientId As Integer, userId As Integer) As DataTable
            ' The inner joins give one row per matching EntityProduct link and object. An object
            ' appears once for each product the user holds on its entity. Objects whose entity has
            ' no link for the user do not appear. The result is neither paged nor ordered.
            Return DataHelper.Table("SELECT p.ProductID, o.establishmentId AS ObjectId, o.establishmentName AS ObjectName FROM EntityProduct p JOIN Establishment o ON o.entityId = p.EntityID WHERE o.clientId = ? AND p.UserId = ?", clientId, userId)
        End Function

        ''' Entity and object type 0: any.
        Function GetEntityObjectsList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, objectTypeId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            ' entityId and objectTypeId use the 0-means-any test. For example, entityId 5 keeps
            ' only rows whose entityId is 5. The filter text goes in as the pattern built by
            ' DataHelper.Contains and is matched against establishmentName only.
            Return TablePage("SELECT * FROM Establishment WHERE clientId = ? AND verticalId = ? AND ? IN (0, entityId) AND ? IN (0, objectTypeId) AND establishmentName LIKE ? ORDER BY establishmentName",
                pageIndex, pageSize, recordCount, clientId, verticalId, entityId, objectTypeId, DataHelper.Contains(filterCondition))
        End Function

        ''' The tasks raised on the answer, newest first.
        Function GetTaskByListingByExecutionDetailsID(userId As Long, businessVerticalsId As Long, executionDetailsId As Integer, searchText As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Long) As DataSet
            ' The function name serves as the result variable. The DataSet carries the single page
            ' table. recordCount is filled through TablePage's ByRef parameter.
            GetTaskByListingByExecutionDetailsID = New DataSet()
            ' ID DESC ordering is what makes the list newest first. The parameters bind in order:
            ' the answer id, then the business vertical, then the title pattern, matching the
            ' three placeholders.
            GetTaskByListingByExecutionDetailsID.Tables.Add(TablePage("SELECT * FROM TM_TaskView WHERE ID_PI_ChecklistExecutionDetails = ? AND BusinessVerticalsId = ? AND Title LIKE ? ORDER BY ID DESC",
                pageIndex, pageSize, recordCount, executionDetailsId, businessVerticalsId, DataHelper.Contains(searchText)))
        End Function

        ''' <summary>
        ''' Only a row pointing at the file name is written; no image data passes through here.
        ''' activityId lands in ActivityExecutionId, and the result is whatever DataHelper.Execute
        ''' reports for the insert.
        ''' </summary>
        Function UploadBPMActivitySignatureImages(userId As Integer, activityId As Long, fileName As String) As Integer
            Return DataHelper.Execute("INSERT INTO BPMActivitySignatureImages (ActivityExecutionId, FileName, UserId) VALUES (?, ?, ?)", activityId, fileName, userId)
        End Function

        ''' The client's inspections of the vertical, entity, object, status (an InspectionStatus id), product and request type (each 0: any),
        ''' dated between the dates (yyyy-MM-dd, empty: open), whose code or object name contains the filter; newest first.
        Function GetInspectionsListForClientPortal(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Integer, objectId As Long, statusId As Integer, startDate As String, endDate As String,
                                                   filterCondition As String, pageSize As Integer, pageIndex As Integer, productId As Integer, requestTypeId As Integer, ByRef recordCount As Long) As DataTable
            ' The status test looks up the InspectionStatus id whose Description equals the view's
            ' status text. Where no such row exists, the subquery is NULL, and such inspections
            ' survive only when statusId is 0. An empty or Nothing date becomes NULL through
            ' NULLIF, and IFNULL then opens that end with 0001-01-01 or 9999-12-31. Code and
            ' object name are joined with a space, with IFNULL keeping a missing part from
            ' blanking the text. The inner join drops inspections without an object row, while the
            ' LEFT JOIN keeps those without a checklist.
            Return TablePage("SELECT v.scheduleId, v.scheduleCode, v.scheduleDate, v.status, v.InspectionResult, v.technician, o.establishmentId, o.establishmentName, c.checklistName " &
                "FROM ScheduleView v JOIN Establishment o USING (establishmentId) LEFT JOIN Checklist c USING (checklistId) WHERE v.clientId = ? AND ? IN (0, v.verticalId) AND ? IN (0, v.entityId) " &
                "AND ? IN (0, v.establishmentId) AND ? IN (0, (SELECT ID FROM InspectionStatus WHERE Description = v.status)) AND ? IN (0, v.productId) AND ? IN (0, v.requestTypeId) " &
                "AND date(v.scheduleDate) BETWEEN date(IFNULL(NULLIF(?, ''), '0001-01-01')) AND date(IFNULL(NULLIF(?, ''), '9999-12-31')) AND IFNULL(v.scheduleCode, '') || ' ' || IFNULL(o.establishmentName, '') LIKE ? ORDER BY v.scheduleDate DESC",
                pageIndex, pageSize, recordCount, clientId, verticalId, entityId, objectId, statusId, productId, requestTypeId, startDate, endDate, DataHelper.Contains(filterCondition))
        End Function

        Function GetAllObjectInspectionHistory(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objectId As Long, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            ' Entity, status, product and request type are passed as 0, so only the object, the
            ' dates and the text filter narrow the list. An objectId of 0 therefore returns every
            ' object's inspections.
            Return GetInspectionsListForClientPortal(clientId, languageId, verticalId, userId, 0, objectId, 0, startDate, endDate, filterCondition, pageSize, pageIndex, 0, 0, recordCount)
        End Function

        ''' The inspection's answers that recorded a non-conformity, with their questions, whose question or text contains the filter.
        Function GetAllInspectionNonConformitiesHistory(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, executionId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            ' Only answers whose NonConfirmation text is non-empty are kept. A missing question
            ' row leaves an empty question part in the searched text rather than dropping the
            ' answer. Results sort by the question's SortOrder, then by answer ID, so paging stays
            ' stable when sort orders tie.
            Return TablePage("SELECT d.ID, q.Description AS Question, d.NonConfirmation, d.CorrectiveAction, d.Observations FROM ChecklistExecutionDetails d LEFT JOIN CheckListConfig q ON q.ID = d.ID_PI_ChecklistConfiguration " &
                "WHERE d.ID_PI_ChecklistExecution = ? AND IFNULL(d.NonConfirmation, '') <> '' AND IFNULL(q.Description, '') || ' ' || d.NonConfirmation LIKE ? ORDER BY q.SortOrder, d.ID",
                pageIndex, pageSize, recordCount, executionId, DataHelper.Contains(filterCondition))
        End Function

        ''' The object's contacts (Contacts of type 'O' under it) whose name or e-mail contains the filter.
        Function GetAllObjectContacts(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objectId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            ' No 0-means-any rule applies here: objectId 0 matches only contacts whose dbParentId
            ' is 0. Contacts with a missing name or e-mail still take part in the search through
            ' IFNULL.
            Return TablePage("SELECT * FROM Contacts WHERE dbType = 'O' AND dbParentId = ? AND IFNULL(dbContactName, '') || ' ' || IFNULL(dbEmail, '') LIKE ? ORDER BY dbContactName",
                pageIndex, pageSize, recordCount, objectId, DataHelper.Contains(filterCondition))
        End Function

        ''' The client's and vertical's rows of one of the tables the devices look up; no rows for any other name.
        Function GetPIData(clientId As Integer, verticalId As Integer, tableName As String) As DataTable
            ' The caller's name is matched case-insensitively against a fixed list, and the list's
            ' own spelling is kept. Only one of these six names can ever be concatenated into the
            ' SQL text.
            Dim table = {"Entity", "Establishment", "InspectionStatus", "TM_TaskStatus", "CriticalCombinations", "ChecklistKPI"}.FirstOrDefault(Function(name) name.Equals(tableName, StringComparison.OrdinalIgnoreCase))
            ' An unrecognised name returns an empty table named "Table" with no columns, instead
            ' of running a query or raising an error.
            If table Is Nothing Then Return New DataTable("Table")
            ' Each listed table is expected to have ClientId and VerticalId columns; SQLite
            ' resolves column names case-insensitively.
            Return DataHelper.Table("SELECT * FROM " & table & " WHERE ClientId = ? AND VerticalId = ?", clientId, verticalId)
        End Function

        ''' TaskManager's reads: the task view with the status's text (Lookup, TaskManagerStatus) in the user's language.
        Private Const AppTasks As String = "SELECT *, (SELECT Description FROM Lookup WHERE LookupType = ? AND ClientId = ? AND LanguageId = ? AND SubDescription = StatusType) AS StatusDescription FROM TM_TaskView WHERE BusinessVerticalsId = ? AND "

        ''' The task's dynamic attributes of the family (those DynamicAttributeConfig gives ObjectTypeId attFamily), as key/value pairs.
        Private Shared Function WithAttributes(task As PI.Entity.Task.Task, clientId As Integer, attFamily As Integer) As PI.Entity.Task.Task
            ' A Nothing task passes straight through. Otherwise lstAttributes is replaced with the
            ' attributes whose names are configured for ObjectTypeId attFamily, sorted by name.
            ' The aliases "Key" and "Value" are quoted so they map onto CustomDictionary's
            ' members.
            If task IsNot Nothing Then task.lstAttributes = DataHelper.Query(Of PI.Entity.CustomDictionary)("SELECT AttributeName AS ""Key"", AttributeValue AS ""Value"" FROM DynamicAttributes WHERE ClientId = ? AND ObjectId = ? AND AttributeName IN (SELECT AttributeName FROM DynamicAttributeConfig WHERE ObjectTypeId = ?) ORDER BY AttributeName", clientId, task.ID, attFamily)
            ' The same instance comes back, so the call can be chained inside a LINQ Select.
            Return task
        End Function

        ''' <summary>
        ''' Looks up a public instance property of TaskManager.Task by name, ignoring case, and
        ''' returns Nothing when there is none. Two properties differing only in case would make
        ''' GetProperty throw AmbiguousMatchException.
        ''' </summary>
        Private Shared Function TaskProperty(name As String) As System.Reflection.PropertyInfo
            Return GetType(Global.TaskManager.Task).GetProperty(name, System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance)
        End Function

        ''' A task from key/value pairs (Key: a property of the task) on the answer, inspection, entity and product; keys that name none are reported in errorMessage and nothing is saved.
        Function SaveTask(clientId As Integer, languageId As Integer, verticalId As Integer, entityId As Long, productId As Integer, technicianId As Integer, executionDetailsId As Long, scheduleId As Long, lstTask As List(Of PI.Entity.CustomDictionary),
                          taskDetails As List(Of Global.TaskManager.TaskDetails), businessVerticalId As Long, latitude As Double, longitude As Double, ByRef errorMessage As String) As Global.TaskManager.Task
            ' The linking fields are set before the pairs are applied. A pair naming one of them,
            ' such as EntityId, overwrites the argument's value.
            Dim task As New Global.TaskManager.Task With {.ID_PI_ChecklistExecutionDetails = executionDetailsId, .AgendamentorId_CH_tblAgendamentor = scheduleId, .EntityId = entityId, .ProductId = productId, .Latitude = latitude, .Longitude = longitude}
            ' Every unknown key is collected before any property is written, so the caller sees
            ' them all at once, joined by ", ". A Nothing lstTask makes the LINQ call throw
            ' ArgumentNullException.
            errorMessage = String.Join(", ", lstTask.Where(Function(pair) TaskProperty(pair.Key) Is Nothing).Select(Function(pair) pair.Key))
            ' In a single-line If, every statement after the colon belongs to Then. Return Nothing
            ' therefore runs only when unknown keys were found, and the prefixed message is left
            ' in errorMessage.
            If errorMessage <> "" Then errorMessage = "Unknown task fields: " & errorMessage : Return Nothing
            ' Pairs are applied in list order, so a key given twice keeps its last value.
            For Each pair In lstTask
                ' This lookup cannot return Nothing here, because every key was already checked
                ' above.
                Dim member = TaskProperty(pair.Key)
                ' An empty value sets Nothing, which reflection turns into the default for a
                ' value-type property. Other text is converted to the property's type, or to the
                ' inner type of a Nullable, using invariant culture; for example, "1.5" becomes
                ' 1.5 for a Double. Unconvertible text throws, with nothing yet saved.
                member.SetValue(task, If(String.IsNullOrEmpty(pair.Value), Nothing, Convert.ChangeType(pair.Value, If(Nullable.GetUnderlyingType(member.PropertyType), member.PropertyType), Globalization.CultureInfo.InvariantCulture)))
            Next
            ' Persistence is left to the Task's SaveOrUpdateTaskManagerList, which receives the
            ' filled task, the technician, the details and the business vertical. Its result is
            ' what the caller gets.
            Return task.SaveOrUpdateTaskManagerList(technicianId, task, taskDetails, businessVerticalId)
        End Function

        ''' The task by its id, else (taskId 0) the one on the answer; in the entity and inspection (activityId) where given (0: any), with its attributes. For the iPad, image paths as URLs.
        Function GetTaskManagerbyId(clientId As Integer, languageId As Integer, verticalId As Long, userId As Integer, attFamily As Integer, executionDetailsId As Long, taskId As Long, businessVerticalId As Integer, activityId As Long, entityId As Long, isIPAD As Boolean) As PI.Entity.Task.Task
            ' AppTasks takes the first four values (status lookup type, client, language, business
            ' vertical). In the condition, AND binds tighter than OR. A non-zero taskId selects
            ' that ID, while taskId 0 selects the answer's top-level tasks (ParentId 0), with ID
            ' DESC making the newest one first. entityId filters ProjectId, and activityId filters
            ' the inspection column; both use 0-means-any.
            Dim task = Global.TaskManager.Task.WithDetails(DataHelper.QueryFirst(Of PI.Entity.Task.Task)(AppTasks & "(ID = ? OR ? = 0 AND ID_PI_ChecklistExecutionDetails = ? AND ParentId = 0) AND ? IN (0, ProjectId) AND ? IN (0, AgendamentorId_CH_tblAgendamentor) ORDER BY ID DESC",
                CInt(PI.Entity.Lookup.LookupTypes.TaskManagerStatus), clientId, languageId, businessVerticalId, taskId, taskId, executionDetailsId, entityId, activityId))
            ' Each detail and its images are flattened into one sequence, images first and then
            ' the detail itself. Every ImagePath is rewritten in place to the URL GetFileURL
            ' returns for the path followed by the ImageId. ToList is needed because ForEach
            ' exists only on List.
            If isIPAD AndAlso task IsNot Nothing Then task.lstTaskDetails.SelectMany(Function(detail) detail.lstImages.Concat({detail})).ToList().ForEach(Sub(detail) detail.ImagePath = New TELTATRA.Business.BLReportGeneration().GetFileURL(detail.ImagePath & detail.ImageId))
            ' Attributes are attached last; for a missing task, WithAttributes just returns
            ' Nothing.
            Return WithAttributes(task, clientId, attFamily)
        End Function

        ''' Page of the inspection's tasks (the user's own, created or owned, where userId is not 0) whose title or description holds the filter.
        Function GetTaskListByScheduleId(clientId As Integer, languageId As Integer, verticalId As Long, userId As Long, businessVerticalId As Long, scheduleId As Integer, attFamily As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Integer) As List(Of PI.Entity.Task.Task)
            ' The values run: AppTasks' four, then scheduleId, then userId, then the text pattern.
            ' Task.TextFilter must therefore take exactly that one last value. userId 0 keeps
            ' every task; otherwise the user must be the creator or the internal owner. Every task
            ' on the page then gets its details and its own attribute query.
            Return DataHelper.Page(Of PI.Entity.Task.Task)(AppTasks & "AgendamentorId_CH_tblAgendamentor = ? AND ? IN (0, CreatedBy, ID_User_Internal_Owner) AND " & Global.TaskManager.Task.TextFilter & " ORDER BY ID", pageIndex, pageSize, recordCount, Nothing,
                CInt(PI.Entity.Lookup.LookupTypes.TaskManagerStatus), clientId, languageId, businessVerticalId, scheduleId, userId, DataHelper.Contains(filterCondition)).Select(Function(task) WithAttributes(Global.TaskManager.Task.WithDetails(task), clientId, attFamily)).ToList()
        End Function

        ''' <summary>
        ''' The business vertical id is resolved from client and vertical before querying. ParentId
        ''' = taskId selects only direct sub-tasks. Task.TablePage also receives sortingOrder, which
        ''' the plain TablePage of this class does not accept.
        ''' </summary>
        Function GetSubTaskListsPaging(clientId As Integer, verticalId As Long, taskId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, sortingOrder As String, ByRef recordCount As Integer) As DataTable
            Return Global.TaskManager.Task.TablePage("SELECT * FROM TM_TaskView WHERE BusinessVerticalsId = ? AND ParentId = ? AND " & Global.TaskManager.Task.TextFilter & " ORDER BY ID", pageIndex, pageSize, recordCount, sortingOrder,
                New TELTATRA.Business.BLBusinessVerticals().GetBusinessVerticalId(clientId, verticalId), taskId, DataHelper.Contains(filterCondition))
        End Function

        ''' The inspection's tasks (the user's own where userId is not 0), as JSON.
        Function GetAllTaskListPaging(userId As Long, businessVerticalId As Long, scheduleId As Integer, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer) As String
            ' The page table is serialized with Newtonsoft.Json, which writes a DataTable as an
            ' array of row objects. recordCount is still set through the ByRef chain before
            ' serialization.
            Return Newtonsoft.Json.JsonConvert.SerializeObject(Global.TaskManager.Task.TablePage("SELECT * FROM TM_TaskView WHERE BusinessVerticalsId = ? AND AgendamentorId_CH_tblAgendamentor = ? AND ? IN (0, CreatedBy, ID_User_Internal_Owner) AND " &
                Global.TaskManager.Task.TextFilter & " ORDER BY ID", pageIndex, pageSize, recordCount, sortingOrder, businessVerticalId, scheduleId, userId, DataHelper.Contains(filterCondition)))
        End Function

        ''' The entity's tasks of the product (0: any; the task's or its inspection's), the user's own where userId is not 0, newest first.
        Function GetEntityTaskListPagingBO(businessVerticalId As Long, entityId As Long, productId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer, userId As Integer) As DataTable
            ' entityId must equal ProjectId exactly (no 0 shortcut). productId 0 keeps all tasks;
            ' otherwise it may match either the task's own ProductId or ScheduleProductId.
            Return Global.TaskManager.Task.TablePage("SELECT * FROM TM_TaskView WHERE BusinessVerticalsId = ? AND ProjectId = ? AND ? IN (0, ProductId, ScheduleProductId) AND ? IN (0, CreatedBy, ID_User_Internal_Owner) AND " &
                Global.TaskManager.Task.TextFilter & " ORDER BY ID DESC", pageIndex, pageSize, recordCount, sortingOrder, businessVerticalId, entityId, productId, userId, DataHelper.Contains(filterCondition))
        End Function

        ''' <summary>
        ''' Gives GetEntityTaskListPagingBO's table as a JSON array of row objects; recordCount is
        ''' set the same way.
        ''' </summary>
        Function GetEntityTaskListPaging(clientId As Integer, verticalId As Long, businessVerticalId As Long, entityId As Long, productId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, sortingOrder As String, ByRef recordCount As Integer, userId As Integer) As String
            Return Newtonsoft.Json.JsonConvert.SerializeObject(GetEntityTaskListPagingBO(businessVerticalId, entityId, productId, filterCondition, pageIndex, pageSize, sortingOrder, recordCount, userId))
        End Function

        ''' The project's (entity's) tasks as the filters select them, as JSON.
        Function GetTaskListbyProjectId(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long, taskFilters As BaseFilters, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Integer) As String
            ' Nothing filters are replaced with a default BaseFilters, so the property reads below
            ' cannot hit a null reference.
            Dim filters = If(taskFilters, New BaseFilters())
            ' The business vertical is resolved from client and vertical, then ListTasks receives
            ' the user, the project, the filter's text, dates, status and type, and the paging.
            ' recordCount comes back through its last argument.
            Return Newtonsoft.Json.JsonConvert.SerializeObject(Global.TaskManager.Task.ListTasks(New TELTATRA.Business.BLBusinessVerticals().GetBusinessVerticalId(clientId, verticalId), userId, projectId, "", 0, filters.commonFilter,
                filters.StartDate, filters.EndDate, filters.taskStatus, filters.taskType, False, pageSize, pageIndex, Nothing, recordCount))
        End Function

        ''' The equipments of the client's users (of the user, where userId is not 0) whose code, description or serial number contains the filter.
        Function GetUserEquipmentsList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, commonFilter As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            ' The SQL text starts with UserEquipments.WithEquipment. That prefix must expose the
            ' aliases u and e and end where a JOIN can follow. userId 0 keeps every user of the
            ' client, and results sort by equipment code.
            Return TablePage(PI.Entity.UserEquipments.WithEquipment & "JOIN Users s ON s.UserId = u.UserId WHERE s.clientId = ? AND ? IN (0, u.UserId) AND e.Code || ' ' || ifnull(e.Description, '') || ' ' || ifnull(u.SerialNumber, '') LIKE ? ORDER BY e.Code",
                pageIndex, pageSize, recordCount, clientId, userId, DataHelper.Contains(commonFilter))
        End Function

        ''' The task type's workflow set for the inspection, else the entity, else the product, else the general one.
        Function GetTaskWorflowExecution(taskTypeId As Integer, productId As Integer, entityId As Long, scheduleId As Long, clientId As Integer, verticalId As Integer) As PI.Entity.TaskWorkflowExecution
            ' Each of ProductId, EntityId and ScheduleId must be 0 or the given value. Sorting
            ' those three descending puts specific rows before general ones. For example, rows
            ' (schedule 0, entity 7, product 0) and (0, 0, 3) tie on schedule, so the entity row
            ' wins because 7 > 0. LIMIT 1 keeps only the best match.
            Return DataHelper.QueryFirst(Of PI.Entity.TaskWorkflowExecution)("SELECT * FROM TaskWorkflowExecution WHERE TaskTypeId = ? AND ClientId = ? AND VerticalId = ? AND ProductId IN (0, ?) AND EntityId IN (0, ?) AND ScheduleId IN (0, ?) " &
                "ORDER BY ScheduleId DESC, EntityId DESC, ProductId DESC LIMIT 1", taskTypeId, clientId, verticalId, productId, entityId, scheduleId)
        End Function

        ''' The task's workflow steps given to the user.
        Function GetTaskWorflowExecutionByUserId(taskId As Long, loggedInUserId As Integer) As List(Of PI.Entity.TaskWorkflowExecutionDetails)
            ' Steps are returned in creation order of their detail ids, limited to the ones
            ' assigned to that user on that task.
            Return DataHelper.Query(Of PI.Entity.TaskWorkflowExecutionDetails)("SELECT * FROM TaskWorkflowExecutionDetails WHERE TaskId = ? AND UserId = ? ORDER BY TaskWorkflowExecutionDetailsId", taskId, loggedInUserId)
        End Function

        ''' The task's steps of the workflow activity; isDefault: only its default steps.
        Function GetTaskWorflowExecution(workflowActivityId As Long, taskId As Long, isDefault As Boolean) As List(Of PI.Entity.TaskWorkflowExecutionDetails)
            ' With isDefault false, "NOT ?" is true for every row, so all of the activity's steps
            ' return. With true, only rows whose IsDefault holds remain.
            Return DataHelper.Query(Of PI.Entity.TaskWorkflowExecutionDetails)("SELECT * FROM TaskWorkflowExecutionDetails WHERE WorkflowActivityId = ? AND TaskId = ? AND (NOT ? OR IsDefault) ORDER BY TaskWorkflowExecutionDetailsId", workflowActivityId, taskId, isDefault)
        End Function

        ''' The users set for the entity's product (isEntityProduct), else for the entity and product of the inspection's object.
        Function GetEntityProductUserslist(entityId As Long, productId As Integer, isEntityProduct As Boolean, scheduleId As Long) As List(Of PI.Entity.EntityProductUsersList)
            ' With isEntityProduct set, each CASE yields the given entity and product. Otherwise
            ' they come from the inspection's object entity and the inspection's product. The
            ' Schedule join is on a constant id, so it adds at most one row and never multiplies
            ' users. Without a matching inspection, those values are NULL and no user matches.
            Return DataHelper.Query(Of PI.Entity.EntityProductUsersList)("SELECT u.UserId, u.UserName, u.EmployeeName, p.EntityID AS EntityId, p.ProductID AS ProductId FROM EntityProduct p JOIN Users u ON u.UserId = p.UserId " &
                "LEFT JOIN Schedule s ON s.scheduleId = ? LEFT JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE p.EntityID = CASE WHEN ? THEN ? ELSE o.entityId END AND p.ProductID = CASE WHEN ? THEN ? ELSE s.productId END ORDER BY u.EmployeeName, u.UserId",
                scheduleId, isEntityProduct, entityId, isEntityProduct, productId)
        End Function

        ''' <summary>
        ''' The shared work-order query takes three values: client, object (0 means any), and the
        ''' pattern matched against code plus object name. The LEFT JOIN keeps inspections whose
        ''' object row is missing.
        ''' </summary>
        Private Const WorkOrders As String = "SELECT s.scheduleId AS ScheduleId, s.scheduleCode AS ScheduleCode, s.scheduleDate AS ScheduleDate, s.status AS Status, s.establishmentId AS EstablishmentId, o.establishmentName AS ObjectName, s.productId AS ProductId " &
            "FROM Schedule s LEFT JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE s.clientId = ? AND ? IN (0, s.establishmentId) AND ifnull(s.scheduleCode, '') || ' ' || ifnull(o.establishmentName, '') LIKE ?"

        ''' The client's inspections (of the object, where one is given) as work orders.
        Function GetAllWorkOrderList(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, establishmentId As Long, ByRef recordCount As Long) As List(Of PI.Entity.WorkOrderList)
            ' DataHelper.Page adds the paging and the sort column ScheduleId to the shared query.
            Return DataHelper.Page(Of PI.Entity.WorkOrderList)(WorkOrders, pageIndex, pageSize, recordCount, "ScheduleId", clientId, establishmentId, DataHelper.Contains(filterCondition))
        End Function

        ''' As GetAllWorkOrderList, those with a date, in date order.
        Function GetAllScheduledWorkOrderList(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, establishmentId As Long, ByRef recordCount As Long) As List(Of PI.Entity.WorkOrderList)
            ' The extra condition joins the WHERE clause after the LIKE. "NOT NULL" is SQLite's
            ' postfix form of IS NOT NULL, and the page is sorted by ScheduleDate.
            Return DataHelper.Page(Of PI.Entity.WorkOrderList)(WorkOrders & " AND s.scheduleDate NOT NULL", pageIndex, pageSize, recordCount, "ScheduleDate", clientId, establishmentId, DataHelper.Contains(filterCondition))
        End Function

        ''' <summary>
        ''' Adapts DataHelper.Page, whose count comes back in an Integer local, to callers that
        ''' expose a Long recordCount. The count is copied across after the page is read.
        ''' </summary>
        Private Shared Function LookupPage(Of T As New)(sql As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Long, sorting As String, ParamArray values As Object()) As List(Of T)
            Dim count As Integer
            LookupPage = DataHelper.Page(Of T)(sql, pageIndex, pageSize, count, sorting, values)
            recordCount = count
        End Function

        ''' The client's entities whose name, code or NIF contains the filter.
        Function GetCustomEntityLookupPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of EntityLookup)
            ' The pattern is built once and bound three times, once for each searched column.
            Dim pattern = DataHelper.Contains(filterCondition)
            Return LookupPage(Of EntityLookup)("SELECT entityId, entityCode, entityName, NIF FROM Entity WHERE clientId = ? AND verticalId = ? AND (entityName LIKE ? OR entityCode LIKE ? OR NIF LIKE ?)", pageIndex, pageSize, recordCount, "entityName", clientId, verticalId, pattern, pattern, pattern)
        End Function

        ''' The client's objects of the entity and project (0: any) whose name or code contains the filter.
        Function GetCustomObjectLookupPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Integer, projectId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of ObjectLookup)
            Dim pattern = DataHelper.Contains(filterCondition)
            ' projectId is compared with o.entityId as well as entityId, so when both are non-zero
            ' they must be equal for any row to match. A missing establishment name is searched as
            ' empty; results sort by ObjectName.
            Return LookupPage(Of ObjectLookup)("SELECT o.establishmentId AS ObjectId, o.establishmentCode AS ObjectCode, o.establishmentName AS ObjectName, o.entityId AS EntityId, e.entityName AS EntityName, o.address AS Address, e.NIF FROM Establishment o LEFT JOIN Entity e ON e.entityId = o.entityId " &
                "WHERE o.clientId = ? AND ? IN (0, o.entityId) AND ? IN (0, o.entityId) AND (ifnull(o.establishmentName, '') LIKE ? OR o.establishmentCode LIKE ?)", pageIndex, pageSize, recordCount, "ObjectName", clientId, entityId, projectId, pattern, pattern)
        End Function

        ''' The client's projects the user is technician, commercial manager or creator of, dated within the dates given (empty: open), with an inspection of the product (0: any).
        Function GetAllProjectList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, productId As Integer, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of Project)
            ' userId has no 0 shortcut here and must equal one of the three user columns. A
            ' Nothing date turns into "" for the emptiness check, which skips that bound. The
            ' product test keeps projects with any inspection of that product on one of their
            ' objects. Results sort newest ProjectDate first.
            Return LookupPage(Of Project)("SELECT * FROM Entity WHERE clientId = ? AND ? IN (TechnicoId, GestorCommertialId, createdBy) AND (? = '' OR date(ProjectDate) >= date(?)) AND (? = '' OR date(ProjectDate) <= date(?)) AND entityName LIKE ? " &
                "AND (? = 0 OR entityId IN (SELECT o.entityId FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE s.productId = ?))", pageIndex, pageSize, recordCount, "ProjectDate DESC",
                clientId, userId, If(startDate, ""), startDate, If(endDate, ""), endDate, DataHelper.Contains(filterCondition), productId, productId)
        End Function

        ''' The entity's identifying values (name, NIF, address), Nothing where the client has no such entity.
        Function GetAttributeValuesbyEntityId(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As AttributeFamily, entityId As Long) As ObjectLookup
            ' Both id and client must match; QueryFirst yields the first row mapped onto
            ' ObjectLookup.
            Return DataHelper.QueryFirst(Of ObjectLookup)("SELECT entityId AS EntityId, entityName AS EntityName, NIF, address AS Address FROM Entity WHERE entityId = ? AND clientId = ?", entityId, clientId)
        End Function

        ''' The questions of the client's checklists for the product.
        Function GetReportMappingFields(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, productId As Integer) As List(Of TemplateMappingGrids)
            ' FieldName uses the question's BookMark and falls back to its Description when there
            ' is none. Only checklists linked to the product through ChecklistManagement are
            ' included, sorted by checklist and then by question SortOrder.
            Return DataHelper.Query(Of TemplateMappingGrids)("SELECT q.ID, ifnull(q.BookMark, q.Description) AS FieldName, q.Description, c.checklistName AS GroupName FROM CheckListConfig q JOIN Checklist c ON c.checklistId = q.ID_PI_Checklist " &
                "WHERE c.clientId = ? AND c.checklistId IN (SELECT ChecklistId FROM ChecklistManagement WHERE ProductId = ?) ORDER BY c.checklistId, q.SortOrder", clientId, productId)
        End Function

        ''' <summary>
        ''' Runs the dynamic list named listCode with its filters, sorting and grouping, then writes
        ''' its first table as a PDF titled listCode. The PDF's path is returned.
        ''' </summary>
        Function GetGenericReportExportToPDF(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of TELTATRA.Business.BLListFilterColumns), sorting As String, groupBy As String) As String
            Dim list = New TELTATRA.Business.BLDynamicList().GetDynamicListAsync(clientId, userId, listCode, strCommonFilter, lstFilter, verticalId, sorting, groupBy).Tables(0)
            Return WritePdf(list, listCode)
        End Function

        ''' The table as a PDF grid under its name as title, in a new file under FileFolder; returns the file's path.
        Shared Function WritePdf(list As DataTable, name As String) As String
            ' CreateDirectory returns the folder whether or not it already existed. A new GUID
            ' after the name keeps repeated exports from colliding. Characters that are invalid in
            ' a path, if present in name, make the FileStream throw.
            Dim path = Directory.CreateDirectory(TELTATRA.Business.BaseBusiness.GetSetting("FileFolder")).FullName & "/" & name & Guid.NewGuid().ToString() & ".pdf"
            ' FileMode.Create overwrites any file at the path. Using closes the stream even when
            ' writing fails.
            Using stream As New FileStream(path, FileMode.Create)
                ' A4 rotated gives landscape pages, leaving room for wide tables.
                Dim document As New Document(PageSize.A4.Rotate())
                ' The writer must be attached to the document before Open, or nothing would be
                ' written to the stream.
                PdfWriter.GetInstance(document, stream)
                document.Open()
                document.Add(New Paragraph(name))
                ' The grid gets one column per DataTable column.
                Dim grid As New PdfPTable(list.Columns.Count)
                ' Column names come first, then each row's values in row order. Because the grid
                ' wraps cells after every column count, this flat sequence lays out as a header
                ' row followed by the data rows. Convert.ToString turns DBNull into an empty cell.
                For Each value In list.Columns.Cast(Of DataColumn).Select(Function(column) CObj(column.ColumnName)).Concat(list.Rows.Cast(Of DataRow).SelectMany(Function(row) row.ItemArray))
                    grid.AddCell(Convert.ToString(value))
                Next
                document.Add(grid)
                ' Close finishes the PDF and flushes it to the stream before the Using block
                ' disposes it.
                document.Close()
            End Using
            Return path
        End Function

        ''' Who made and last changed the row with that key in a table of the schema; Nothing for any other table name or a missing row.
        Function GetRecordLogInfoByID(tableName As String, id As String) As PI.Entity.RecordLogInfo
            ' The name must match a table in sqlite_master, ignoring case. The stored spelling is
            ' returned, and only that spelling is used to build the SQL below.
            Dim table = DataHelper.Scalar("SELECT name FROM sqlite_master WHERE type = 'table' AND name = ? COLLATE NOCASE", tableName)
            If table Is Nothing Then Return Nothing
            Dim key = If(DataHelper.Scalar("SELECT name FROM pragma_table_info(?) WHERE pk = 1", table), "rowid")
            ' The table and key are wrapped in double quotes as identifiers, while id is bound as
            ' a parameter.
            Dim rows = DataHelper.Table("SELECT * FROM """ & table & """ WHERE """ & key & """ = ?", id).Rows
            If rows.Count = 0 Then Return Nothing
            ' Each audit column is read only if the table has it, giving Nothing otherwise. A
            ' DBNull value becomes an empty string.
            Dim columnText = Function(name As String) If(rows(0).Table.Columns.Contains(name), Convert.ToString(rows(0)(name)), Nothing)
            Return New PI.Entity.RecordLogInfo With {.TableName = table, .RecordId = id, .CreatedBy = columnText("CreatedBy"), .CreatedDate = columnText("CreatedDate"), .UpdatedBy = columnText("UpdatedBy"), .UpdatedDate = columnText("UpdatedDate")}
        End Function

        ''' The plan's values per user (userId 0: every user's).
        Function GetPIBudgetPlanValuesByID(userId As Integer, budgetPlanId As Integer) As DataTable
            ' userId 0 returns the values of every user; rows sort by UserId.
            Return DataHelper.Table("SELECT * FROM BudgetPlanValues WHERE ID_PI_BudgetPlan = ? AND ? IN (0, UserId) ORDER BY UserId", budgetPlanId, userId)
        End Function

        ''' Saves the plan (new while its id is 0); returns its id, 0 where a plan of the same name, year and quarter exists.
        Function SaveMonthlyCommissionBudgetPlans(budgetPlanDetails As TELTATRA.Business.BudgetPlans) As Integer
            ' CheckDuplicateRecords is given the plan's own id alongside name, year and quarter. A
            ' positive result returns 0 before anything is written.
            If New TELTATRA.Business.BLBudgetPlans().CheckDuplicateRecords(budgetPlanDetails.ID_PI_BudgetPlan, budgetPlanDetails.CommissionPlan, budgetPlanDetails.Year, budgetPlanDetails.Quarter) > 0 Then Return 0
            Return CInt(DataHelper.Save("BudgetPlans", budgetPlanDetails))
        End Function

        ''' <summary>
        ''' The values of every plan for that year and month, with each plan's CommissionPlan name;
        ''' neither argument has a 0 shortcut.
        ''' </summary>
        Function GetMonthlyCommissionPIBudgetPlanValues(year As Integer, month As Integer) As DataTable
            Return DataHelper.Table("SELECT p.CommissionPlan, v.* FROM BudgetPlanValues v JOIN BudgetPlans p ON p.ID_PI_BudgetPlan = v.ID_PI_BudgetPlan WHERE p.Year = ? AND p.Month = ? ORDER BY p.CommissionPlan, v.UserId", year, month)
        End Function

        ''' The client's inspections within the filters (0 or empty: any), newest first; completed ones only when isShowClosedInspection, ones held on a device only when showDownloadedInspection.
        Function GetAllInspectionsList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectorId As Integer, entityId As Long, establishmentId As Long, productId As Integer, checklistId As Integer, requestTypeId As Long, onlyUserInspections As Boolean,
                                       startDate As String, endDate As String, isShowClosedInspection As Boolean, filterCondition As String, pageSize As Integer, pageIndex As Integer, showDownloadedInspection As Boolean, parentScheduleId As Long, ByRef recordCount As Long) As DataTable
            ' "NOT ? OR ? IN (0, inspectorId)" applies the userId inspector test only when
            ' onlyUserInspections is set. "? OR status <> 'Completed'" hides completed inspections
            ' unless isShowClosedInspection is true, and the IsDownloaded test works the same way.
            ' parentScheduleId 0 keeps all; otherwise only its children remain. The pattern is
            ' bound twice, and scheduleId breaks date ties so paging stays stable.
            Return TablePage("SELECT s.*, o.establishmentName, o.entityId, e.entityName FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId LEFT JOIN Entity e ON e.entityId = o.entityId " &
                "WHERE s.clientId = ? AND s.verticalId = ? AND ? IN (0, s.inspectorId) AND (NOT ? OR ? IN (0, s.inspectorId)) AND ? IN (0, o.entityId) AND ? IN (0, s.establishmentId) AND ? IN (0, s.productId) AND ? IN (0, s.checklistId) AND ? IN (0, s.requestTypeId) " &
                "AND (? = '' OR date(s.scheduleDate) >= date(?)) AND (? = '' OR date(s.scheduleDate) <= date(?)) AND (? OR ifnull(s.status, '') <> 'Completed') AND (? OR ifnull(s.IsDownloaded, 0) = 0) " &
                "AND (ifnull(s.scheduleCode, '') LIKE ? OR ifnull(o.establishmentName, '') LIKE ?) AND ? IN (0, ifnull(s.parentScheduleId, 0)) ORDER BY s.scheduleDate DESC, s.scheduleId DESC", pageIndex, pageSize, recordCount,
                clientId, verticalId, inspectorId, onlyUserInspections, userId, entityId, establishmentId, productId, checklistId, requestTypeId, If(startDate, ""), startDate, If(endDate, ""), endDate,
                isShowClosedInspection, showDownloadedInspection, DataHelper.Contains(filterCondition), DataHelper.Contains(filterCondition), parentScheduleId)
        End Function

        ''' The objects of the client's project (0: any) with an inspection (scheduleId, product, dates, the user's: where given) matching; attributesFamilyId not 0 adds the objects' attribute values.
        Function GetAllProjectObject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Integer, scheduleId As Integer, onlyUserInspections As Boolean, startDate As String, endDate As String,
                                     filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, attributesFamilyId As Long, productId As Integer) As DataTable
            ' With attributesFamilyId 0, "? <> 0" empties the subquery, so AttributeValues is
            ' NULL. The first branch keeps every object of the project when no inspection filter
            ' is set. Otherwise an inspection must match, for example scheduleId 12 requires that
            ' inspection. The 17 values follow the placeholders in order, with the dates bound
            ' twice each: once as the emptiness check and once as the bound.
            Return TablePage("SELECT o.*, (SELECT group_concat(Value, ', ') FROM ProjectObjectAttributes WHERE ProjectObjectId = o.establishmentId AND ? <> 0) AS AttributeValues FROM Establishment o WHERE o.clientId = ? AND ? IN (0, o.entityId) AND ifnull(o.establishmentName, '') LIKE ? " &
                "AND (? = 0 AND ? = 0 AND NOT ? AND ? = '' AND ? = '' OR EXISTS (SELECT 1 FROM Schedule s WHERE s.establishmentId = o.establishmentId AND ? IN (0, s.scheduleId) AND ? IN (0, s.productId) AND (NOT ? OR ? IN (0, s.inspectorId)) " &
                "AND (? = '' OR date(s.scheduleDate) >= date(?)) AND (? = '' OR date(s.scheduleDate) <= date(?)))) ORDER BY o.establishmentName", pageIndex, pageSize, recordCount,
                attributesFamilyId, clientId, projectId, DataHelper.Contains(filterCondition), scheduleId, productId, onlyUserInspections AndAlso userId <> 0, If(startDate, ""), If(endDate, ""),
                scheduleId, productId, onlyUserInspections, userId, If(startDate, ""), startDate, If(endDate, ""), endDate)
        End Function

        ''' The client's projects (entities) with an inspection (scheduleId, product: 0 any) matching, the user's ones only when onlyUserProjects, dated within the dates given.
        Function GetAllProject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, scheduleId As Integer, onlyUserProjects As Boolean, startDate As String, endDate As String,
                               filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, productId As Integer) As DataTable
            ' onlyUserProjects false skips the user test; when true, userId 0 still keeps all. The
            ' EXISTS check is skipped when both scheduleId and productId are 0, so projects
            ' without inspections appear only then. Results sort newest first, with entityId
            ' breaking ties.
            Return TablePage("SELECT * FROM Entity e WHERE clientId = ? AND (NOT ? OR ? IN (0, TechnicoId, GestorCommertialId, createdBy)) AND (? = '' OR date(ProjectDate) >= date(?)) AND (? = '' OR date(ProjectDate) <= date(?)) AND ifnull(entityName, '') LIKE ? " &
                "AND (? = 0 AND ? = 0 OR EXISTS (SELECT 1 FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE o.entityId = e.entityId AND ? IN (0, s.scheduleId) AND ? IN (0, s.productId))) ORDER BY ProjectDate DESC, entityId DESC", pageIndex, pageSize, recordCount,
                clientId, onlyUserProjects, userId, If(startDate, ""), startDate, If(endDate, ""), endDate, DataHelper.Contains(filterCondition), scheduleId, productId, scheduleId, productId)
        End Function

        ''' Puts the clone inspections listed (ids separated by commas) on hold (1) or takes them off (0).
        Function UpdateHoldCloneInspection(userId As Integer, agendamentorIds As String, onHold As Integer) As Boolean
            ' The ids are wrapped in brackets and read with json_each, so "3,7,12" becomes the
            ' JSON array [3,7,12]. Empty text gives no ids and False, while text that is not valid
            ' JSON makes the statement fail. Only rows with a parentScheduleId above 0 change, and
            ' True means at least one did.
            Return DataHelper.Execute("UPDATE Schedule SET OnHold = ?, UpdatedBy = ? WHERE parentScheduleId > 0 AND scheduleId IN (SELECT value FROM json_each('[' || ? || ']'))", onHold, userId, agendamentorIds) > 0
        End Function

        ''' Each attributes family's table, key, name and code (unique within the client) columns.
        Private Shared ReadOnly FamilyTables As String() = {"", "Entity entityId entityName entityCode", "Establishment establishmentId establishmentName establishmentCode", "AssetMaster AssetMasterId Description SerialNumber"}

        ''' <summary>
        ''' Splits the family's entry into table, key column, name column and code column. Family 0
        ''' yields a single empty element, so any read past the first part throws. A number outside
        ''' 0–3 throws when the array is indexed.
        ''' </summary>
        Private Shared Function Families(family As Integer) As String()
            Return FamilyTables(family).Split(" "c)
        End Function

        ''' <summary>
        ''' Limits attribute names to those configured for a client and object type. Its two values,
        ''' client then type, go after every other value of the statement.
        ''' </summary>
        Private Const FamilyAttributes = "AttributeName IN (SELECT AttributeName FROM DynamicAttributeConfig WHERE ClientId = ? AND ObjectTypeId = ?)"

        ''' Saves the client's record of the family from key/value pairs: keys naming a column of its table fill its row (new while the key is 0),
        ''' the others are attributes configured for attFamily; 0 where its code is another record's or the client has no record of its id.
        Friend Shared Function SaveRecord(family As Integer, attFamily As Integer, clientId As Integer, verticalId As Integer, userId As Integer, values As List(Of CustomDictionary), attributesFamilyId As Long, objectGroupId As Long) As Long
            ' The parts come from the fixed FamilyTables list, so no caller text ever reaches the
            ' table or column names below.
            Dim table = Families(family)
            ' Returns the first pair whose key matches the name case-insensitively. In VB, a
            ' Nothing value also equals "", so both an empty and a missing value read as Nothing.
            Dim valueOf = Function(name As String) values.Where(Function(pair) pair.Key.Equals(name, StringComparison.OrdinalIgnoreCase)).Select(Function(pair) If(pair.Value = "", Nothing, pair.Value)).FirstOrDefault()
            ' Val reads the leading number and gives 0 for Nothing. For example, "42" gives 42,
            ' and a missing key gives 0, which means insert.
            Dim id = CLng(Val(valueOf(table(1))))
            ' The code must be unique within the client, apart from the record itself. With id 0,
            ' every existing row counts. If another record already has code "A1", saving "A1"
            ' returns 0 before anything is written.
            If valueOf(table(3)) IsNot Nothing AndAlso DataHelper.Scalar("SELECT count(*) FROM " & table(0) & " WHERE clientId = ? AND " & table(3) & " = ? AND " & table(1) & " <> ?", clientId, valueOf(table(3)), id) > 0 Then Return 0
            ' Case-insensitive keys make the clientId and verticalId assignments below replace any
            ' column spelled ClientId or VerticalId.
            Dim fields As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            ' Only non-key columns (pk = 0) are listed, so the key column never enters the INSERT
            ' or UPDATE lists.
            For Each column In DataHelper.Table("SELECT name FROM pragma_table_info(?) WHERE pk = 0", table(0)).Rows.Cast(Of DataRow).Select(Function(row) CStr(row(0)))
                ' Only columns named by some pair are written. A pair with an empty value writes
                ' NULL, and columns no pair names keep their stored value on update.
                If values.Any(Function(pair) pair.Key.Equals(column, StringComparison.OrdinalIgnoreCase)) Then fields(column) = valueOf(column)
            Next
            ' Client and vertical always come from the arguments, whatever the pairs say.
            fields("clientId") = clientId : fields("verticalId") = verticalId
            If id = 0 Then
                ' One placeholder per field, bound in the dictionary's own key order. The second
                ' statement's last_insert_rowid gives the new row's key as the id.
                id = DataHelper.Scalar("INSERT INTO " & table(0) & " (" & String.Join(", ", fields.Keys) & ") VALUES (" & String.Join(", ", fields.Keys.Select(Function(column) "?")) & "); SELECT last_insert_rowid()", fields.Values.ToArray())
            ElseIf DataHelper.Execute("UPDATE " & table(0) & " SET " & String.Join(", ", fields.Keys.Select(Function(column) column & " = ?")) & " WHERE " & table(1) & " = ? AND clientId = ?", fields.Values.Concat({id, clientId}).ToArray()) = 0 Then
                ' An update that changed no row, because the id is unknown or belongs to another
                ' client, returns 0 without touching attributes.
                Return 0
            End If
            ' Every pair is tried, column pairs included. The INSERT…SELECT writes a row only
            ' where DynamicAttributeConfig has that attribute name for the client, attFamily and
            ' the group filters (0 means any). DISTINCT keeps duplicate config rows from writing
            ' twice. Empty values are stored as given here, unlike columns.
            For Each pair In values
                DataHelper.Execute("INSERT OR REPLACE INTO DynamicAttributes (ClientId, VerticalId, ObjectId, AttributeName, AttributeValue, UpdatedBy) SELECT DISTINCT ?, ?, ?, AttributeName, ?, ? FROM DynamicAttributeConfig " &
                    "WHERE ClientId = ? AND ObjectTypeId = ? AND AttributesFamilyId IN (0, ?) AND ObjectGroupId IN (0, ?) AND AttributeName = ?", clientId, verticalId, id, pair.Value, userId, clientId, attFamily, attributesFamilyId, objectGroupId, pair.Key)
            Next
            ' The id returned is the new key or the one updated.
            Return id
        End Function

        ''' The client's record of the family, its columns and its attributes configured for attFamily by name; Nothing where none.
        Friend Shared Function Record(family As Integer, attFamily As Integer, clientId As Integer, id As Long) As Dictionary(Of String, Object)
            Dim table = Families(family)
            ' Only the first row is taken, and it comes back as a name-to-value dictionary;
            ' Nothing when the client has no such record.
            Dim values = BLAssets.AsDictionaries(DataHelper.Table("SELECT * FROM " & table(0) & " WHERE " & table(1) & " = ? AND clientId = ?", id, clientId)).FirstOrDefault()
            ' Attribute values are written into the same dictionary, so an attribute named like a
            ' column replaces that column's value.
            If values IsNot Nothing Then DataHelper.Query(Of CustomDictionary)("SELECT AttributeName AS ""Key"", AttributeValue AS ""Value"" FROM DynamicAttributes WHERE ClientId = ? AND ObjectId = ? AND " & FamilyAttributes, clientId, id, clientId, attFamily).ForEach(Sub(pair) values(pair.Key) = pair.Value)
            Return values
        End Function

        ''' Deletes the client's record of the family with its attributes; returns the rows deleted.
        Friend Shared Function DeleteRecord(family As Integer, clientId As Integer, id As Long) As Integer
            Dim table = Families(family)
            ' The function name holds the count, which is also the value returned.
            DeleteRecord = DataHelper.Execute("DELETE FROM " & table(0) & " WHERE " & table(1) & " = ? AND clientId = ?", id, clientId)
            ' Attributes are removed only when a record was actually deleted. Here family doubles
            ' as the attribute object type.
            If DeleteRecord > 0 Then DataHelper.Execute("DELETE FROM DynamicAttributes WHERE ClientId = ? AND ObjectId = ? AND " & FamilyAttributes, clientId, id, clientId, family)
        End Function

        ''' <summary>
        ''' Saves with the family doubling as attribute family and with user 0 recorded as
        ''' UpdatedBy; returns SaveRecord's id or 0.
        ''' </summary>
        Function SaveAttributeValues(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, lstAttributeValues As List(Of CustomDictionary), attributesFamilyId As Long, objectGroupId As Long) As Long
            Return SaveRecord(attFamily, attFamily, clientId, verticalId, 0, lstAttributeValues, attributesFamilyId, objectGroupId)
        End Function

        ''' The client's records of the family whose name or code contains filterWhere.
        Function GetAttributeValuesPaging(clientId As Integer, languageId As Integer, verticalId As Integer, filterWhere As String, attFamily As Integer, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Dim table = Families(attFamily)
            ' Name and code are searched together, and results sort by the name column. Only the
            ' fixed list's names reach the SQL.
            Return TablePage("SELECT * FROM " & table(0) & " WHERE clientId = ? AND ifnull(" & table(2) & ", '') || ' ' || ifnull(" & table(3) & ", '') LIKE ? ORDER BY " & table(2), pageIndex, pageSize, recordCount, clientId, DataHelper.Contains(filterWhere))
        End Function

        ''' <summary>
        ''' The family's record and its attributes by name, via Record with the family serving both
        ''' roles.
        ''' </summary>
        Function GetAttributeValuesbyId(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, id As Long, attributesFamilyId As Long, objectGroupId As Long) As Dictionary(Of String, Object)
            Return Record(attFamily, attFamily, clientId, id)
        End Function

        ''' <summary>
        ''' Deletes the record and its attributes through DeleteRecord; the result is the number of
        ''' records deleted.
        ''' </summary>
        Function DeleteAttributeValue(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, id As Long, attributesFamilyId As Long) As Integer
            Return DeleteRecord(attFamily, clientId, id)
        End Function

        ''' The attributes of the family (its code) for the task type and product (0: every one); includeCommon adds those of every task type.
        Function GetTaskAttributeList(clientId As Integer, languageId As Integer, verticalId As Integer, taskType As Integer, productId As Integer, attributeCode As String, includeCommon As Boolean) As AttributeList
            ' BLAttributes.Attributes takes the first five values: client, vertical, language,
            ' family, and 0. Because AND binds first, the condition reads "TaskTypeId = taskType
            ' OR (includeCommon AND TaskTypeId = 0)". ProductId IN (0, ?) adds product-wide
            ' attributes. Enum.Parse is case-sensitive and throws for text that names no
            ' AttributeFamily member and is not a number.
            Return New AttributeList With {.lstAttribute = DataHelper.Query(Of Attribute)(BLAttributes.Attributes & "(TaskTypeId = ? OR ? AND TaskTypeId = 0) AND ProductId IN (0, ?) ORDER BY SortOrder, DynamicAttributeConfigId",
                clientId, verticalId, languageId, CInt([Enum].Parse(GetType(AttributeFamily), attributeCode)), 0, taskType, includeCommon, productId)}
        End Function

        ''' The values of the client's internal table parentId (the one with id ID where not 0) whose description contains the filter.
        Function GetAllInternalTableValuesList(clientId As Integer, languageId As Integer, verticalId As Integer, parentId As Long, id As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of Lookup)
            ' Values sort by Name. A missing description still takes part in the search as empty.
            Return LookupPage(Of Lookup)("SELECT ID AS Id, Description AS Name, Description, Code AS SubDescription FROM InternalTables WHERE ClientId = ? AND ParentId = ? AND ? IN (0, ID) AND ifnull(Description, '') LIKE ?",
                pageIndex, pageSize, recordCount, "Name", clientId, parentId, id, DataHelper.Contains(filterCondition))
        End Function

        ''' The client's entities (those given the user, isUserEntity 1) whose name, code or NIF contains the filter.
        Function GetAllEntity(clientId As Integer, languageId As Integer, verticalId As Integer, isUserEntity As Integer, userId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, orgHierarchyId As Long, ByRef recordCount As Long) As DataTable
            ' Any non-zero isUserEntity restricts the list to the entities linked to userId in
            ' UserEntity.
            Return TablePage("SELECT * FROM Entity WHERE clientId = ? AND (? = 0 OR entityId IN (SELECT EntityId FROM UserEntity WHERE UserId = ?)) AND ifnull(entityName, '') || ' ' || ifnull(entityCode, '') || ' ' || ifnull(NIF, '') LIKE ? ORDER BY entityName",
                pageIndex, pageSize, recordCount, clientId, isUserEntity, userId, DataHelper.Contains(filterCondition))
        End Function

        ''' The client's objects of the entity, type and id (0: any), those given the user (isUserEstablishment 1), inspected between the dates (empty: no date filter), whose name or code contains the filter.
        Private Shared Function ObjectPage(clientId As Integer, isUserEstablishment As Integer, userId As Long, entityId As Long, objectTypeId As Integer, objectId As Long, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            ' When both dates are empty or Nothing, the concatenation is "" and the date test is
            ' skipped. Otherwise an inspection must fall in the range, with an open end filled in;
            ' for example, a start date alone runs to 9999-12-31. Each date is bound twice, once
            ' for the emptiness check and once as the bound.
            Return TablePage("SELECT o.*, e.entityName FROM Establishment o LEFT JOIN Entity e ON e.entityId = o.entityId WHERE o.clientId = ? AND ? IN (0, o.entityId) AND ? IN (0, o.objectTypeId) AND ? IN (0, o.establishmentId) " &
                "AND (? = 0 OR o.establishmentId IN (SELECT EstablishmentId FROM UserEstablishment WHERE UserId = ?)) AND (ifnull(?, '') || ifnull(?, '') = '' OR EXISTS (SELECT 1 FROM Schedule s WHERE s.establishmentId = o.establishmentId " &
                "AND date(s.scheduleDate) BETWEEN date(ifnull(nullif(?, ''), '0001-01-01')) AND date(ifnull(nullif(?, ''), '9999-12-31')))) AND ifnull(o.establishmentName, '') || ' ' || ifnull(o.establishmentCode, '') LIKE ? ORDER BY o.establishmentName",
                pageIndex, pageSize, recordCount, clientId, entityId, objectTypeId, objectId, isUserEstablishment, userId, startDate, endDate, startDate, endDate, DataHelper.Contains(filterCondition))
        End Function

        ''' <summary>
        ''' Objects through ObjectPage with any object type; the inspection dates filter as
        ''' ObjectPage describes.
        ''' </summary>
        Function GetAllObject(clientId As Integer, languageId As Integer, verticalId As Integer, isUserEstablishment As Integer, userId As Long, entityId As Long, objectId As Long, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, organisationId As Long) As DataTable
            Return ObjectPage(clientId, isUserEstablishment, userId, entityId, 0, objectId, startDate, endDate, filterCondition, pageSize, pageIndex, recordCount)
        End Function

        ''' The page of objects: the object attributes configured (for the object group named objectGroupCode too) as JSON, the objects' columns, their attribute values, contacts and transfers.
        Function GetAllObjectStaticDynamic(clientId As Integer, languageId As Integer, verticalId As Integer, isUserEstablishment As Integer, userId As Long, entityId As Long, objectTypeId As Integer, objectId As Long, startDate As String, endDate As String, objectGroupCode As String,
                                           filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As Tuple(Of String, List(Of Dictionary(Of String, Object)), List(Of Dictionary(Of String, Object)), List(Of Contacts), List(Of Transfers))
            ' The page is read first, and recordCount counts all matching objects.
            Dim objects = ObjectPage(clientId, isUserEstablishment, userId, entityId, objectTypeId, objectId, startDate, endDate, filterCondition, pageSize, pageIndex, recordCount)
            ' The page's ids become a JSON array such as [4,9]. json_each then limits every
            ' following query to the objects on this page, and an empty page gives "[]" and empty
            ' lists.
            Dim ids = Newtonsoft.Json.JsonConvert.SerializeObject(objects.Rows.Cast(Of DataRow).Select(Function(row) row("establishmentId")))
            ' An objectGroupCode that matches no group makes its subquery NULL, leaving only
            ' group-0 attributes. Attribute values come one row per object and name, contacts are
            ' the objects' type-'O' ones, and transfers sort by date.
            Return Tuple.Create(Newtonsoft.Json.JsonConvert.SerializeObject(DataHelper.Query(Of Attribute)(BLAttributes.Attributes & "ObjectGroupId IN (0, (SELECT ID FROM ObjectGroup WHERE ClientId = ? AND Description = ?)) ORDER BY SortOrder",
                    clientId, verticalId, languageId, CInt(AttributeFamily.Object), 0, clientId, objectGroupCode)), BLAssets.AsDictionaries(objects),
                BLAssets.AsDictionaries(DataHelper.Table("SELECT ObjectId, AttributeName, AttributeValue FROM DynamicAttributes WHERE ClientId = ? AND ObjectId IN (SELECT value FROM json_each(?)) AND " & FamilyAttributes & " ORDER BY ObjectId, AttributeName", clientId, ids, clientId, CInt(AttributeFamily.Object))),
                DataHelper.Query(Of Contacts)("SELECT * FROM Contacts WHERE dbType = 'O' AND dbParentId IN (SELECT value FROM json_each(?)) ORDER BY dbContactName", ids),
                DataHelper.Query(Of Transfers)("SELECT * FROM Transfers WHERE EstablishmentId IN (SELECT value FROM json_each(?)) ORDER BY TransferDate", ids))
        End Function

        ''' <summary>
        ''' Same as the overload with a product, with productId 0 so no product filter applies.
        ''' </summary>
        Function GetAllProject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, scheduleId As Integer, onlyUserProjects As Boolean, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return GetAllProject(clientId, languageId, verticalId, userId, scheduleId, onlyUserProjects, startDate, endDate, filterCondition, pageSize, pageIndex, recordCount, 0)
        End Function

        ''' The inspections of the technicians in the user's groups dated between the dates (empty: open), whose code or object name contains the filter; newest first.
        Function GetUserGroupInspectionsList(clientId As Integer, verticalId As Integer, userId As Integer, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            ' Technicians sharing any user group with the user are included, the user too if in a
            ' group. A user in no group gets no rows.
            Return TablePage("SELECT s.*, o.establishmentName FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE s.clientId = ? AND s.verticalId = ? AND s.inspectorId IN (SELECT UserId FROM UserGroupUsers WHERE UserGroupId IN (SELECT UserGroupId FROM UserGroupUsers WHERE UserId = ?)) " &
                "AND date(s.scheduleDate) BETWEEN date(ifnull(nullif(?, ''), '0001-01-01')) AND date(ifnull(nullif(?, ''), '9999-12-31')) AND ifnull(s.scheduleCode, '') || ' ' || ifnull(o.establishmentName, '') LIKE ? ORDER BY s.scheduleDate DESC, s.scheduleId DESC",
                pageIndex, pageSize, recordCount, clientId, verticalId, userId, startDate, endDate, DataHelper.Contains(filterCondition))
        End Function

        ''' <summary>
        ''' The LEFT JOIN keeps inspections without an object row, with their establishment columns
        ''' NULL.
        ''' </summary>
        Private Const InspectionRows = " FROM ScheduleView v LEFT JOIN Establishment o USING (establishmentId)"
        ''' The client's inspections of the vertical, inspector, entity, object and object type (each 0: any), sub-inspections too unless only main ones,
        ''' whose code or object contains the filter text, dated in the filters' range, of the filters' status (empty: any).
        Private Const InspectionFilter = " WHERE v.clientId = ? AND ? IN (0, v.verticalId) AND ? IN (0, v.inspectorId) AND ? IN (0, v.entityId) AND ? IN (0, v.establishmentId) AND ? IN (0, o.objectTypeId) AND (? OR ifnull(v.parentScheduleId, 0) = 0) " &
            "AND ifnull(v.scheduleCode, '') || ' ' || ifnull(o.establishmentName, '') LIKE ? AND date(v.scheduleDate) BETWEEN date(ifnull(nullif(?, ''), '0001-01-01')) AND date(ifnull(nullif(?, ''), '9999-12-31')) AND ifnull(?, '') IN ('', v.status)"
        ''' <summary>
        ''' Joining BPMActivity repeats an inspection once per active activity. Because the filter
        ''' sits inside, the eleven InspectionValues bind unchanged.
        ''' </summary>
        Private Const InspectionActivities = "SELECT a.ID AS ActivityID, a.ActivityName, a.StatusCode, a.ProjectId, v.scheduleId, v.scheduleCode, v.scheduleDate, v.status, o.establishmentName" & InspectionRows &
            " JOIN BPMActivity a ON a.ScheduleId = v.scheduleId" & InspectionFilter & " AND a.IsActive"

        ''' <summary>
        ''' Returns the eleven InspectionFilter values in placeholder order, so any change to one
        ''' must be mirrored in the other.
        ''' </summary>
        Private Shared Function InspectionValues(clientId As Integer, verticalId As Integer, inspectorId As Integer, entityId As Long, establishmentId As Long, objectTypeId As Long, onlyMain As Boolean, inspectionFilters As BaseFilters) As Object()
            ' A Nothing filter becomes a default BaseFilters, so its properties can be read.
            Dim filters = If(inspectionFilters, New BaseFilters())
            ' onlyMain is negated because the SQL reads "? OR parentScheduleId = 0". True
            ' therefore keeps only main inspections. taskStatus empty or Nothing allows any
            ' status.
            Return {clientId, verticalId, inspectorId, entityId, establishmentId, objectTypeId, Not onlyMain, DataHelper.Contains(filters.commonFilter), filters.StartDate, filters.EndDate, filters.taskStatus}
        End Function

        ''' attributesFamilyId: the objects' type (0: any).
        Function GetAllInspectionsListsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectorId As Integer, entityId As Long, establishmentId As Long, onlyMain As Boolean, inspectionFilters As BaseFilters,
                                              pageSize As Integer, pageIndex As Integer, attributesFamilyId As Long, ByRef recordCount As Long) As DataTable
            ' attributesFamilyId takes the object-type slot of InspectionValues.
            Return TablePage("SELECT v.*, o.establishmentName" & InspectionRows & InspectionFilter & " ORDER BY v.scheduleDate DESC", pageIndex, pageSize, recordCount,
                InspectionValues(clientId, verticalId, inspectorId, entityId, establishmentId, attributesFamilyId, onlyMain, inspectionFilters))
        End Function

        ''' The inspections of which the user is the inspector.
        Function GetMyInspectionDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectorId As Integer, entityId As Long, establishmentId As Long, onlyMain As Boolean, inspectionFilters As BaseFilters,
                                        pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            ' The user's id fills the inspector slot, so userId 0 falls back to every inspector.
            Return GetAllInspectionsListsPaging(clientId, languageId, verticalId, userId, userId, entityId, establishmentId, onlyMain, inspectionFilters, pageSize, pageIndex, 0, recordCount)
        End Function

        ''' The inspections' count by status.
        Function GetDashboardDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectorId As Integer, entityId As Long, establishmentId As Long, onlyMain As Boolean, inspectionFilters As BaseFilters,
                                     pageSize As Integer, pageIndex As Integer, attributesFamilyId As Long, ByRef recordCount As Long) As DataTable
            ' TablePage counts the grouped rows, so recordCount is the number of distinct
            ' statuses. For example, three statuses give a count of 3, not the number of
            ' inspections.
            Return TablePage("SELECT v.status, count(*) AS Total" & InspectionRows & InspectionFilter & " GROUP BY v.status ORDER BY v.status", pageIndex, pageSize, recordCount,
                InspectionValues(clientId, verticalId, inspectorId, entityId, establishmentId, attributesFamilyId, onlyMain, inspectionFilters))
        End Function

        ''' The inspections' active activities' count by activity status.
        Function GetActivityDashboardDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectorId As Integer, entityId As Long, establishmentId As Long, onlyMain As Boolean, inspectionFilters As BaseFilters,
                                             pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            ' The outer query adds no placeholders, so all values bind into the inner activity
            ' query. recordCount counts distinct StatusCode values.
            Return TablePage("SELECT StatusCode, count(*) AS Total FROM (" & InspectionActivities & ") GROUP BY StatusCode ORDER BY StatusCode", pageIndex, pageSize, recordCount,
                InspectionValues(clientId, verticalId, inspectorId, entityId, establishmentId, 0, onlyMain, inspectionFilters))
        End Function

        ''' <summary>
        ''' Every active activity of the matching inspections, sub-inspections included, sorted by
        ''' inspection date and then by activity SortOrder.
        ''' </summary>
        Function GetAllInspectionActivityList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectorId As Integer, entityId As Long, inspectionFilters As BaseFilters, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage(InspectionActivities & " ORDER BY v.scheduleDate DESC, a.SortOrder", pageIndex, pageSize, recordCount, InspectionValues(clientId, verticalId, inspectorId, entityId, 0, 0, False, inspectionFilters))
        End Function

        ''' The inspections' activities submitted for approval.
        Function GetAllBulkInspectionsListsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectorId As Integer, entityId As Long, establishmentId As Long, inspectionFilters As BaseFilters,
                                                  pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            ' The status test is appended after "a.IsActive" and so joins the same WHERE clause.
            Return TablePage(InspectionActivities & " AND a.StatusCode = 'Submitted' ORDER BY v.scheduleDate", pageIndex, pageSize, recordCount, InspectionValues(clientId, verticalId, inspectorId, entityId, establishmentId, 0, False, inspectionFilters))
        End Function

        ''' A page of the client's project's activities whose name contains the filter.
        Function GetInspectionActivityDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            ' The join to Entity limits results to projects of that client; rows sort by
            ' SortOrder, then ID.
            Return TablePage("SELECT a.* FROM BPMActivity a JOIN Entity e ON e.entityId = a.ProjectId WHERE a.ProjectId = ? AND e.clientId = ? AND ifnull(a.ActivityName, '') LIKE ? ORDER BY a.SortOrder, a.ID", pageIndex, pageSize, recordCount,
                projectId, clientId, DataHelper.Contains(filterCondition))
        End Function

        ''' The client's inspection (table Inspection), its activities (all, or bpmActivityId) and its sub-inspections (of that activity).
        Function GetInspectionDetailsByID(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectionId As Long, bpmActivityId As Long) As DataSet
            ' The subquery gives the id only when the inspection belongs to the client, and NULL
            ' otherwise, which matches no row. The trailing "? IN (0, " is closed by each
            ' statement, applying bpmActivityId to ID or ActivityId; 0 means all.
            Const OfClient = " = (SELECT scheduleId FROM Schedule WHERE scheduleId = ? AND clientId = ?) AND ? IN (0, "
            ' The inspection, its activities and its sub-inspections, bound with the same id,
            ' client and activity values.
            Dim tables = {DataHelper.Table("SELECT v.*, o.establishmentName" & InspectionRows & " WHERE v.scheduleId = ? AND v.clientId = ?", inspectionId, clientId),
                DataHelper.Table("SELECT * FROM BPMActivity WHERE ScheduleId" & OfClient & "ID) ORDER BY SortOrder, ID", inspectionId, clientId, bpmActivityId),
                DataHelper.Table("SELECT * FROM Schedule WHERE parentScheduleId" & OfClient & "ActivityId) ORDER BY scheduleId", inspectionId, clientId, bpmActivityId)}
            GetInspectionDetailsByID = New DataSet()
            For index = 0 To 2
                ' Names are set before adding, since a DataSet refuses two tables with the same
                ' name.
                tables(index).TableName = {"Inspection", "Activities", "SubInspections"}(index)
                GetInspectionDetailsByID.Tables.Add(tables(index))
            Next
        End Function

        ''' A page of the client's sub-inspections of the parent for the activity whose description contains commonFilter, of status taskstatus (empty: any), on hold only where isHold is 1;
        ''' status gets the activity's status and enableflag whether it still takes sub-inspections (active, not completed).
        Function GetScheduleById(clientId As Integer, userID As Integer, parentSchduleId As Integer, activityID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, ByRef enableflag As Boolean, ByRef status As String,
                                 commonFilter As String, taskstatus As String, isHold As Integer) As DataTable
            ' A missing or inactive activity gives Nothing, which Convert.ToString turns into "".
            status = Convert.ToString(DataHelper.Scalar("SELECT StatusCode FROM BPMActivity WHERE ID = ? AND IsActive", activityID))
            ' Sub-inspections can still be added only when the activity exists, is active and is
            ' not "Completed".
            enableflag = status <> "" AndAlso status <> "Completed"
            ' taskstatus empty or Nothing allows every status. Any non-zero isHold keeps only rows
            ' whose status is "Hold".
            Return TablePage("SELECT * FROM Schedule WHERE clientId = ? AND parentScheduleId = ? AND ActivityId = ? AND ifnull(Description, '') LIKE ? AND ifnull(?, '') IN ('', status) AND (? = 0 OR status = 'Hold') ORDER BY scheduleId",
                pageIndex, pageSize, recordCount, clientId, parentSchduleId, activityID, DataHelper.Contains(commonFilter), taskstatus, isHold)
        End Function

        ''' A page of the documents of the products (comma-separated ids; empty: the products the user holds).
        Function GetDocumentDetails(userID As Integer, pageSize As Integer, pageIndex As Integer, productIds As String, ByRef recordCount As Long) As TELTATRA.Business.Documentlist
            ' Spaces are removed, and empty or Nothing ids fall back to the user's products.
            ' Otherwise both sides are wrapped in commas, so "3,7" matches ProductId 7 because
            ' ",3,7," is LIKE "%,7,%", but never 77. Documents sort by Title.
            Return New TELTATRA.Business.Documentlist With {.Documents = DataHelper.Page(Of TELTATRA.Business.BLDocumentsList)("SELECT * FROM DocumentsList WHERE CASE ? WHEN '' THEN ProductId IN (SELECT ProductID FROM EntityProduct WHERE UserId = ?) ELSE ',' || ? || ',' LIKE '%,' || ProductId || ',%' END",
                pageIndex, pageSize, recordCount, "Title", If(productIds, "").Replace(" ", ""), userID, If(productIds, "").Replace(" ", ""))}
        End Function

        ''' A PDF (under FileFolder) of the client's inspections of the vertical, product, checklist (each 0: any) and entities (comma-separated; empty: any) between the dates; "" when there are none.
        Function GetGenericReportExportToPDFFO(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, productId As Long, entityId As String, checklistId As Long, startDate As String, endDate As String) As String
            ' The entity list uses the same comma-wrapping test, so "2,5" keeps entities 2 and 5,
            ' and empty text keeps all. Dates open at their empty end as in the other inspection
            ' lists.
            Dim list = DataHelper.Table("SELECT v.scheduleCode, v.scheduleDate, o.establishmentName, c.checklistName, v.status, v.InspectionResult" & InspectionRows & " LEFT JOIN Checklist c ON c.checklistId = v.checklistId WHERE v.clientId = ? AND ? IN (0, v.verticalId) " &
                "AND ? IN (0, v.productId) AND ? IN (0, v.checklistId) AND (ifnull(?, '') = '' OR ',' || ? || ',' LIKE '%,' || v.entityId || ',%') AND date(v.scheduleDate) BETWEEN date(ifnull(nullif(?, ''), '0001-01-01')) AND date(ifnull(nullif(?, ''), '9999-12-31')) ORDER BY v.scheduleDate",
                clientId, verticalId, productId, checklistId, entityId, entityId, startDate, endDate)
            ' No rows means no file is written.
            If list.Rows.Count = 0 Then Return ""
            Return WritePdf(list, "Inspections")
        End Function

        ''' The answer changes of the execution, project and checklist (each 0: any), each with the answer's images.
        Function GetChecklistExecutionDetailsLog(projectId As Integer, executionId As Long, checklistId As Integer) As List(Of ExecutionDetailsLog)
            ' The log is joined to the answer and its images, so a change repeats once per image.
            ' A change without images has NULL image columns. Results sort by log date and then
            ' log id.
            Return DataHelper.Query(Of ExecutionDetailsLog)("SELECT l.ChecklistExecutionLogingId AS ID, l.ChecklistExecutionId, l.ChecklistConfigurationId, q.Description AS Question, l.UserId, l.OldValue, l.NewValue, l.LogDate, i.dbImageName AS ImageName, i.dbID AS ID_PI_ChecklistExecutionImages " &
                "FROM ChecklistExecutionLoging l JOIN ChecklistExecution e ON e.ID = l.ChecklistExecutionId LEFT JOIN CheckListConfig q ON q.ID = l.ChecklistConfigurationId LEFT JOIN ChecklistExecutionDetails d ON d.ID_PI_ChecklistExecution = e.ID AND d.ID_PI_ChecklistConfiguration = l.ChecklistConfigurationId " &
                "LEFT JOIN CheckListExeImages i ON i.dbID_PI_ChecklistExecutionDetails = d.ID WHERE ? IN (0, e.ID_Project) AND ? IN (0, e.ID) AND ? IN (0, e.ID_PI_Checklist) ORDER BY l.LogDate, l.ChecklistExecutionLogingId", projectId, executionId, checklistId)
        End Function

        ''' The client's checklists of the products the user holds for an entity.
        Function GetUserChecklistLookUp(clientId As Integer, userId As Integer) As DataTable
            ' DISTINCT keeps a checklist from repeating for each entity on which the user holds
            ' the same product.
            Return DataHelper.Table("SELECT DISTINCT c.checklistId, c.checklistName, m.ProductId FROM Checklist c JOIN ChecklistManagement m ON m.ChecklistId = c.checklistId WHERE c.clientId = ? AND m.ProductId IN (SELECT ProductID FROM EntityProduct WHERE UserId = ?) ORDER BY c.checklistName", clientId, userId)
        End Function

        ''' The products the users hold for the client's entities.
        Function GetUserEntityProductLookUp(clientId As Integer) As DataTable
            ' The LEFT JOIN keeps links whose user row is missing, with a NULL UserName.
            Return DataHelper.Table("SELECT p.ID, p.EntityID, e.entityName, p.ProductID, p.UserId, u.UserName FROM EntityProduct p JOIN Entity e ON e.entityId = p.EntityID LEFT JOIN Users u ON u.UserId = p.UserId WHERE e.clientId = ? ORDER BY e.entityName, p.ProductID", clientId)
        End Function

        ''' <summary>
        ''' The client's sync rows of the table code, in ReferenceId order.
        ''' </summary>
        Function GetSyncListByTableCode(clientId As Integer, verticalId As Integer, userId As Integer, tableCode As String) As List(Of TELTATRA.Business.FOSyncTable)
            Return DataHelper.Query(Of TELTATRA.Business.FOSyncTable)("SELECT * FROM FOSyncTables WHERE ClientId = ? AND TableCode = ? ORDER BY ReferenceId", clientId, tableCode)
        End Function

        ''' The count of GetMyInspectionDetails's main inspections: the client's ones of the vertical and entity (0: any) that the user inspects.
        Function GetMyInspectionDetailsCount(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, entityID As Integer) As Long
            ' inspectorId is compared for equality, so userID 0 counts only rows whose inspector
            ' is 0, unlike the 0-means-any tests elsewhere.
            Return DataHelper.Scalar("SELECT count(*) FROM ScheduleView WHERE clientId = ? AND ? IN (0, verticalId) AND inspectorId = ? AND ? IN (0, entityId) AND ifnull(parentScheduleId, 0) = 0", clientId, verticalId, userID, entityID)
        End Function

        ''' <summary>
        ''' A project's cancellation record with the name of the user who cancelled it. The list is
        ''' empty unless the project belongs to the client and has a CancelledDate.
        ''' </summary>
        Function GetCancelProjectDetailsbyId(projectId As Long, clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer) As List(Of PI.Entity.CancelProjectDetails)
            Return DataHelper.Query(Of PI.Entity.CancelProjectDetails)("SELECT e.entityId AS ProjectId, e.CancelReason AS Reason, e.CancelledBy, u.EmployeeName AS CancelledByName, e.CancelledDate " &
                "FROM Entity e LEFT JOIN Users u ON u.UserId = e.CancelledBy WHERE e.entityId = ? AND e.clientId = ? AND e.CancelledDate IS NOT NULL", projectId, clientId)
        End Function

        ''' The project with the date of its audit's inspection and the audit's status and observation.
        Function GetAuditScheduleDetails(projectId As Integer) As PI.Entity.ProjectBasics
            ' Only active audit activities join. When several exist, ORDER BY a.ID with QueryFirst
            ' returns the lowest id's. Without one, the schedule and status fields are empty.
            Return DataHelper.QueryFirst(Of PI.Entity.ProjectBasics)("SELECT e.entityId, e.clientId, e.entityCode, e.entityName, e.address, e.email, e.ID_PI_BPMDefinition, s.scheduleDate, a.StatusCode AS status, a.Comments AS Observation " &
                "FROM Entity e LEFT JOIN BPMActivity a ON a.ProjectId = e.entityId AND a.IsAudit AND a.IsActive LEFT JOIN Schedule s ON s.scheduleId = a.ScheduleId WHERE e.entityId = ? ORDER BY a.ID", projectId)
        End Function

        ''' A mail another registration has is not saved (0, errorCode RecordAlreadyExists); a saved registration gets a new link mailed.
        Function SaveRegisteredUsers(ID As Long, fullName As String, companyName As String, email As String, mobileNumber As String, password As String, ByRef errorCode As String) As Long
            ' The registration's own ID is left out, so re-saving it with the same mail passes; ID
            ' 0 checks against every row.
            If DataHelper.Scalar("SELECT count(*) FROM UserRegistration WHERE Email = ? AND ID <> ?", email, ID) > 0 Then
                errorCode = "RecordAlreadyExists"
                Return 0
            End If
            ' Each save gets a new GUID and a new RegistrationDate, updates included.
            Dim registration As New UserRegistration With {.ID = ID, .FullName = fullName, .CompanyName = companyName, .Email = email, .MobileNumber = mobileNumber, .Password = password, .UniqueGuid = Guid.NewGuid().ToString(), .RegistrationDate = BaseBusiness.GetCurrentDateTime()}
            ' The id Save returns is used both as the result and as the test for success.
            ID = DataHelper.Save("UserRegistration", registration)
            errorCode = If(ID = 0, "RecordNotFound", "RecordSavedSuccessfully")
            ' Only a saved registration is mailed. The new GUID becomes the stored link, and the
            ' password argument receives the stored password back.
            If ID > 0 Then SendEmailVerification(ID, fullName, companyName, email, mobileNumber, New Guid(registration.UniqueGuid), password)
            Return ID
        End Function

        ''' <summary>
        ''' The registration whose mail matches exactly and whose GUID matches ignoring case.
        ''' </summary>
        Function GetUserRegistrationDetails(email As String, GUID As String) As UserRegistration
            Return DataHelper.QueryFirst(Of UserRegistration)("SELECT * FROM UserRegistration WHERE Email = ? AND lower(UniqueGuid) = lower(?)", email, GUID)
        End Function

        ''' Mails the registration's activation link for the guid (which becomes its link); password gets the registration's. False: no registration of that id and mail.
        Function SendEmailVerification(ID As Long, fullName As String, companyName As String, email As String, mobileNumber As String, uniqueGuid As Guid, ByRef password As String) As Boolean
            ' Both id and mail must match one registration, or nothing is sent.
            Dim registration = DataHelper.QueryFirst(Of UserRegistration)("SELECT * FROM UserRegistration WHERE ID = ? AND Email = ?", ID, email)
            If registration Is Nothing Then Return False
            ' The stored GUID is replaced, so links mailed earlier no longer match
            ' AccountActivation.
            DataHelper.Execute("UPDATE UserRegistration SET UniqueGuid = ? WHERE ID = ?", uniqueGuid.ToString(), ID)
            password = registration.Password
            ' The link is the ClientPortalURL setting followed directly by "AccountActivation?id="
            ' and the GUID, so the setting must end where a path can follow.
            BaseBusiness.SendMail(email, "Account verification", String.Format("Dear {0} ({1}, {2}),{3}please confirm your mail address: {4}AccountActivation?id={5}",
                                                                                fullName, companyName, mobileNumber, Environment.NewLine, BaseBusiness.GetSetting("ClientPortalURL"), uniqueGuid))
            Return True
        End Function

        ''' Marks the registration of the link verified; returns its id, 0 for an unknown link.
        Function AccountActivation(uniqueGuid As String) As Long
            ' Scalar returns the SELECT's id after the UPDATE. An unknown link gives Nothing, and
            ' If turns that into 0.
            Return If(DataHelper.Scalar("UPDATE UserRegistration SET IsVerified = 1 WHERE lower(UniqueGuid) = lower(?); SELECT ID FROM UserRegistration WHERE lower(UniqueGuid) = lower(?)", uniqueGuid, uniqueGuid), 0L)
        End Function

        ''' <summary>
        ''' The count of registrations with the mail, setting errorCode to RecordAlreadyExists when
        ''' there is at least one and to empty otherwise.
        ''' </summary>
        Function CheckRegistrationMailExists(email As String, ByRef errorCode As String) As Integer
            CheckRegistrationMailExists = DataHelper.Scalar("SELECT count(*) FROM UserRegistration WHERE Email = ?", email)
            errorCode = If(CheckRegistrationMailExists > 0, "RecordAlreadyExists", String.Empty)
        End Function

        ''' 1 once the mail's registration is verified; errorCode says why not.
        Function CheckRegistrationMailVerified(email As String, ByRef errorCode As String) As Integer
            ' max over all registrations of the mail: any verified one counts.
            Dim verified = DataHelper.Scalar("SELECT max(IsVerified) FROM UserRegistration WHERE Email = ?", email)
            ' Nothing is read as no registration; a zero maximum means the mail is not verified
            ' yet.
            errorCode = If(verified Is Nothing, "RecordNotFound", If(verified > 0, String.Empty, "MailNotVerified"))
            Return If(verified, 0)
        End Function

        ''' What the completion screen shows: the inspection, its activity and its checklist executions.
        Function GetCompleteScreenParameters(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, scheduleId As Long, activityId As Long) As DataTable
            ' The activity joins only when it belongs to that inspection. ExecutionCount counts
            ' the inspection's checklist executions, and the result has one row, or none for
            ' another client's inspection.
            Return DataHelper.Table("SELECT s.scheduleId, s.status, s.checklistId, s.inspectorId, s.scheduleDate, a.ID AS ActivityId, a.StatusCode, a.Comments, (SELECT count(*) FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = s.scheduleId) AS ExecutionCount " &
                "FROM Schedule s LEFT JOIN BPMActivity a ON a.ID = ? AND a.ScheduleId = s.scheduleId WHERE s.scheduleId = ? AND s.clientId = ?", activityId, scheduleId, clientId)
        End Function

        ''' Gives the user the entity's product once; returns the link's id, 0 where it exists.
        Function InsertEntityProduct(userId As Integer, productId As Integer?, entityId As Long?) As Long
            ' An existing link for the same entity, product and user returns 0 without inserting.
            If DataHelper.Scalar("SELECT count(*) FROM EntityProduct WHERE EntityID = ? AND ProductID = ? AND UserId = ?", entityId, productId, userId) > 0 Then Return 0
            ' The second statement returns the new link's rowid.
            Return DataHelper.Scalar("INSERT INTO EntityProduct (EntityID, ProductID, UserId) VALUES (?, ?, ?); SELECT last_insert_rowid()", entityId, productId, userId)
        End Function

        ''' <summary>
        ''' Links of the entity whose employee name, or user name where that is NULL, contains the
        ''' filter, sorted by employee name.
        ''' </summary>
        Function GetEntityUserDetails(entityId As Long, filterCondition As String) As List(Of EntityProductUsers)
            Return DataHelper.Query(Of EntityProductUsers)("SELECT p.ID, p.EntityID AS EntityId, p.ProductID AS ProductId, p.UserId, u.UserName, u.EmployeeName FROM EntityProduct p JOIN Users u ON u.UserId = p.UserId " &
                "WHERE p.EntityID = ? AND ifnull(u.EmployeeName, u.UserName) LIKE ? ORDER BY u.EmployeeName", entityId, DataHelper.Contains(filterCondition))
        End Function

        ''' The employee takes the user's products of the entity.
        Function UpdateEntityUserDetails(entityId As Long, employeeId As Integer, userId As Integer) As Boolean
            ' Every link the user has on the entity moves to the employee; True when at least one
            ' changed.
            Return DataHelper.Execute("UPDATE EntityProduct SET UserId = ? WHERE EntityID = ? AND UserId = ?", employeeId, entityId, userId) > 0
        End Function

        ''' The client's contracts of the type, entity, status (each 0: any) and entity type ("": any) whose number or description contains the filter.
        Private Const ContractsWhere = " FROM Contracts c LEFT JOIN Entity e ON e.entityId = c.EntityId WHERE c.ClientId = ? AND c.VerticalId = ? AND ? IN (0, c.ContractTypeId) AND ? IN (0, c.EntityId) AND ? IN (0, c.ContractStatusId) " &
            "AND (IFNULL(?, '') = '' OR e.entityTypeId IN (SELECT EntityTypeId FROM EntityType WHERE EntityType = ?)) AND IFNULL(c.ContractNumber, '') || ' ' || IFNULL(c.Description, '') LIKE ?"

        ''' <summary>
        ''' entityType is bound twice: first for the empty check, then matched against the
        ''' EntityType table's names. Contracts sort newest id first.
        ''' </summary>
        Function GetAllContractsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, contractTypeId As Long, entityId As Long, contractStatusId As Long, entityType As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT c.*, e.entityName AS EntityName" & ContractsWhere & " ORDER BY c.ID DESC", pageIndex, pageSize, recordCount, clientId, verticalId, contractTypeId, entityId, contractStatusId, entityType, entityType, DataHelper.Contains(filterCondition))
        End Function

        ''' The lines of those contracts, with their contract's number and entity.
        Function GetAllExportContractAssetsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, contractTypeId As Long, entityId As Long, contractStatusId As Long, entityType As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            ' The contract lines are joined by replacing " WHERE ", which occurs once in
            ' ContractsWhere. Contracts without lines drop out, and recordCount counts lines.
            Return TablePage("SELECT a.*, c.ContractNumber, e.entityName AS EntityName" & ContractsWhere.Replace(" WHERE ", " JOIN ContractAssets a ON a.ContractId = c.ID WHERE ") & " ORDER BY c.ID DESC, a.ID", pageIndex, pageSize, recordCount,
                             clientId, verticalId, contractTypeId, entityId, contractStatusId, entityType, entityType, DataHelper.Contains(filterCondition))
        End Function

        ''' The client's assets of the entity parentId (0: any) whose description or serial number contains the filter.
        Function GetAllAssetsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            ' parentId is compared with EntityId; results sort by description.
            Return TablePage("SELECT * FROM AssetMaster WHERE ClientId = ? AND VerticalId = ? AND ? IN (0, EntityId) AND IFNULL(Description, '') || ' ' || IFNULL(SerialNumber, '') LIKE ? ORDER BY Description", pageIndex, pageSize, recordCount,
                             clientId, verticalId, parentId, DataHelper.Contains(filterCondition))
        End Function

        ''' A project is an entity: its inspections per status.
        Function GetProjectBarChartReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable
            ' The project's id is compared with the inspections' entityId exactly.
            Return DataHelper.Table("SELECT status AS Status, count(*) AS Total FROM ScheduleView WHERE clientId = ? AND verticalId = ? AND entityId = ? GROUP BY status ORDER BY status", clientId, verticalId, projectId)
        End Function

        ''' Each object of the project with its inspections and those concluded.
        Function GetProjectBubbleChartReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable
            ' "s.Lifecycle = 4" is 1 or 0, so the sum counts those rows. count(s.scheduleId) and
            ' ifnull give 0 for objects without inspections.
            Return DataHelper.Table("SELECT o.establishmentName AS ObjectName, count(s.scheduleId) AS Inspections, ifnull(sum(s.Lifecycle = 4), 0) AS Concluded FROM Establishment o LEFT JOIN Schedule s USING (establishmentId) " &
                                    "WHERE o.clientId = ? AND o.verticalId = ? AND o.entityId = ? GROUP BY o.establishmentId ORDER BY ObjectName", clientId, verticalId, projectId)
        End Function

        ''' <summary>
        ''' Wraps the project's inspection list in a DataSet of one table, ordered by date.
        ''' </summary>
        Function GetProjectExecutionReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataSet
            GetProjectExecutionReportData = New DataSet()
            GetProjectExecutionReportData.Tables.Add(DataHelper.Table("SELECT scheduleId, scheduleCode, scheduleDate, status, technician, doneDate FROM ScheduleView WHERE clientId = ? AND verticalId = ? AND entityId = ? ORDER BY scheduleDate", clientId, verticalId, projectId))
        End Function

        ''' The project's tasks per status.
        Function GetProjectTaskReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable
            ' Tasks without a StatusType are grouped under "". The Entity subquery ties the
            ' project to the client.
            Return DataHelper.Table("SELECT ifnull(StatusType, '') AS Status, count(*) AS Total FROM TM_TaskView WHERE ProjectId = ? AND ProjectId IN (SELECT entityId FROM Entity WHERE clientId = ?) GROUP BY StatusType ORDER BY Status", projectId, clientId)
        End Function

        ''' <summary>
        ''' Joins each unit to its parent's name; searches code plus name.
        ''' </summary>
        Function GetAllOrgHierarchyPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT o.*, p.OrgName AS ParentName FROM OrgHierarchy o LEFT JOIN OrgHierarchy p ON p.ID = o.ParentId WHERE o.ClientId = ? AND o.VerticalId = ? AND ifnull(o.OrgCode, '') || ' ' || o.OrgName LIKE ? ORDER BY o.OrgName",
                             pageIndex, pageSize, recordCount, clientId, verticalId, DataHelper.Contains(filterCondition))
        End Function

        ''' <summary>
        ''' The client's BPM definitions, by description.
        ''' </summary>
        Function GetAllBPMDefinition(clientId As Integer) As List(Of PI.Entity.BPMDefintion)
            Return DataHelper.Query(Of PI.Entity.BPMDefintion)("SELECT * FROM BPMDefinition WHERE ClientId = ? ORDER BY Description", clientId)
        End Function

        ''' <summary>
        ''' The client's and vertical's notification definitions, searched on code plus name.
        ''' </summary>
        Function GetAllNotificationDefinitionPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT * FROM NotificationDefinition WHERE ClientId = ? AND VerticalId = ? AND ifnull(NotificationCode, '') || ' ' || NotificationName LIKE ? ORDER BY NotificationName",
                             pageIndex, pageSize, recordCount, clientId, verticalId, DataHelper.Contains(filterCondition))
        End Function

        ''' <summary>
        ''' Both the id and the entity must match; True when a row was deleted.
        ''' </summary>
        Function DeleteSupervisorRecord(id As Integer, entityId As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM ImmediateSupervisors WHERE ID = ? AND ID_PI_Entity = ?", id, entityId) > 0
        End Function

        ''' A user has one supervisor per entity: 0 where another mapping has the user.
        Function SaveSupervisorMapping(supervisor As PI.Entity.ImmediateSupervisors) As Integer
            ' The mapping's own ID is excluded, so re-saving it unchanged passes the check.
            If Convert.ToInt64(DataHelper.Scalar("SELECT count(*) FROM ImmediateSupervisors WHERE ID_PI_Entity = ? AND UserId = ? AND ID <> ?", supervisor.ID_PI_Entity, supervisor.UserId, supervisor.ID)) > 0 Then Return 0
            Return CInt(DataHelper.Save("ImmediateSupervisors", supervisor))
        End Function

        ''' The client's users of the entity that have no supervisor there yet, the supervisor left out (a list of PI.Entity.Lookup).
        Function GetMultipleEntityUsers(loginClientID As Integer, languageID As Integer, vertical As Integer, loginUserId As Integer, iD_PI_Entity As Integer, immediateSupervisorID As Integer) As Object
            ' Excludes the supervisor and every user already mapped on that entity.
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT u.UserId AS Id, u.UserName AS Name FROM UserEntity JOIN Users u USING (UserId) WHERE EntityId = ? AND u.clientId = ? AND u.UserId <> ? " &
                                                         "AND u.UserId NOT IN (SELECT UserId FROM ImmediateSupervisors WHERE ID_PI_Entity = ?) ORDER BY u.UserName", iD_PI_Entity, loginClientID, immediateSupervisorID, iD_PI_Entity)
        End Function

        ''' iD_PI_Entity 0: the mappings of every entity.
        Function GetSupervisorMappingPaging(loginClientID As Integer, languageID As Integer, vertical As Integer, loginUserId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, iD_PI_Entity As Integer, ByRef recordCount As Long) As List(Of PI.Entity.ImmediateSupervisors)
            ' The count comes back in an Integer local and is copied to the Long recordCount after
            ' the page is read.
            Dim count As Integer
            GetSupervisorMappingPaging = DataHelper.Page(Of PI.Entity.ImmediateSupervisors)("SELECT m.*, u.UserName, s.UserName AS SupervisorName FROM ImmediateSupervisors m JOIN Users u ON u.UserId = m.UserId LEFT JOIN Users s ON s.UserId = m.ImmediateSupervisorId " &
                "WHERE m.ClientId = ? AND ? IN (0, m.ID_PI_Entity) AND u.UserName || ' ' || ifnull(s.UserName, '') LIKE ?", pageIndex, pageSize, count, "UserName", loginClientID, iD_PI_Entity, DataHelper.Contains(filterCondition))
            recordCount = count
        End Function
    End Class
End Namespace
