Imports PI.Entity

Namespace PI.Business
    Partial Public Class BLADOConnection
        Private Const InspectionRows = " FROM ScheduleView v LEFT JOIN Establishment o USING (establishmentId)"
        ''' The client's inspections of the vertical, inspector, entity, object and object type (each 0: any), sub-inspections too unless only main ones,
        ''' whose code or object contains the filter text, dated in the filters' range, of the filters' status (empty: any).
        Private Const InspectionFilter = " WHERE v.clientId = ? AND ? IN (0, v.verticalId) AND ? IN (0, v.inspectorId) AND ? IN (0, v.entityId) AND ? IN (0, v.establishmentId) AND ? IN (0, o.objectTypeId) AND (? OR ifnull(v.parentScheduleId, 0) = 0) " &
            "AND ifnull(v.scheduleCode, '') || ' ' || ifnull(o.establishmentName, '') LIKE ? AND date(v.scheduleDate) BETWEEN date(ifnull(nullif(?, ''), '0001-01-01')) AND date(ifnull(nullif(?, ''), '9999-12-31')) AND ifnull(?, '') IN ('', v.status)"
        Private Const InspectionActivities = "SELECT a.ID AS ActivityID, a.ActivityName, a.StatusCode, a.ProjectId, v.scheduleId, v.scheduleCode, v.scheduleDate, v.status, o.establishmentName" & InspectionRows &
            " JOIN BPMActivity a ON a.ScheduleId = v.scheduleId" & InspectionFilter & " AND a.IsActive"

        Private Shared Function InspectionValues(clientId As Integer, verticalId As Integer, inspectorId As Integer, entityId As Long, establishmentId As Long, objectTypeId As Long, onlyMain As Boolean, inspectionFilters As BaseFilters) As Object()
            Dim filters = If(inspectionFilters, New BaseFilters())
            Return {clientId, verticalId, inspectorId, entityId, establishmentId, objectTypeId, Not onlyMain, DataHelper.Contains(filters.commonFilter), filters.StartDate, filters.EndDate, filters.taskStatus}
        End Function

        ''' attributesFamilyId: the objects' type (0: any).
        Function GetAllInspectionsListsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectorId As Integer, entityId As Long, establishmentId As Long, onlyMain As Boolean, inspectionFilters As BaseFilters,
                                              pageSize As Integer, pageIndex As Integer, attributesFamilyId As Long, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT v.*, o.establishmentName" & InspectionRows & InspectionFilter & " ORDER BY v.scheduleDate DESC", pageIndex, pageSize, recordCount,
                InspectionValues(clientId, verticalId, inspectorId, entityId, establishmentId, attributesFamilyId, onlyMain, inspectionFilters))
        End Function

        ''' The inspections of which the user is the inspector.
        Function GetMyInspectionDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectorId As Integer, entityId As Long, establishmentId As Long, onlyMain As Boolean, inspectionFilters As BaseFilters,
                                        pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return GetAllInspectionsListsPaging(clientId, languageId, verticalId, userId, userId, entityId, establishmentId, onlyMain, inspectionFilters, pageSize, pageIndex, 0, recordCount)
        End Function

        ''' The inspections' count by status.
        Function GetDashboardDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectorId As Integer, entityId As Long, establishmentId As Long, onlyMain As Boolean, inspectionFilters As BaseFilters,
                                     pageSize As Integer, pageIndex As Integer, attributesFamilyId As Long, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT v.status, count(*) AS Total" & InspectionRows & InspectionFilter & " GROUP BY v.status ORDER BY v.status", pageIndex, pageSize, recordCount,
                InspectionValues(clientId, verticalId, inspectorId, entityId, establishmentId, attributesFamilyId, onlyMain, inspectionFilters))
        End Function

        ''' The inspections' active activities' count by activity status.
        Function GetActivityDashboardDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectorId As Integer, entityId As Long, establishmentId As Long, onlyMain As Boolean, inspectionFilters As BaseFilters,
                                             pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT StatusCode, count(*) AS Total FROM (" & InspectionActivities & ") GROUP BY StatusCode ORDER BY StatusCode", pageIndex, pageSize, recordCount,
                InspectionValues(clientId, verticalId, inspectorId, entityId, establishmentId, 0, onlyMain, inspectionFilters))
        End Function

        Function GetAllInspectionActivityList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectorId As Integer, entityId As Long, inspectionFilters As BaseFilters, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage(InspectionActivities & " ORDER BY v.scheduleDate DESC, a.SortOrder", pageIndex, pageSize, recordCount, InspectionValues(clientId, verticalId, inspectorId, entityId, 0, 0, False, inspectionFilters))
        End Function

        ''' The inspections' activities submitted for approval.
        Function GetAllBulkInspectionsListsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectorId As Integer, entityId As Long, establishmentId As Long, inspectionFilters As BaseFilters,
                                                  pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage(InspectionActivities & " AND a.StatusCode = 'Submitted' ORDER BY v.scheduleDate", pageIndex, pageSize, recordCount, InspectionValues(clientId, verticalId, inspectorId, entityId, establishmentId, 0, False, inspectionFilters))
        End Function

        ''' A page of the client's project's activities whose name contains the filter.
        Function GetInspectionActivityDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT a.* FROM BPMActivity a JOIN Entity e ON e.entityId = a.ProjectId WHERE a.ProjectId = ? AND e.clientId = ? AND ifnull(a.ActivityName, '') LIKE ? ORDER BY a.SortOrder, a.ID", pageIndex, pageSize, recordCount,
                projectId, clientId, DataHelper.Contains(filterCondition))
        End Function

        ''' The client's inspection (table Inspection), its activities (all, or bpmActivityId) and its sub-inspections (of that activity).
        Function GetInspectionDetailsByID(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, inspectionId As Long, bpmActivityId As Long) As DataSet
            Const OfClient = " = (SELECT scheduleId FROM Schedule WHERE scheduleId = ? AND clientId = ?) AND ? IN (0, "
            Dim tables = {DataHelper.Table("SELECT v.*, o.establishmentName" & InspectionRows & " WHERE v.scheduleId = ? AND v.clientId = ?", inspectionId, clientId),
                DataHelper.Table("SELECT * FROM BPMActivity WHERE ScheduleId" & OfClient & "ID) ORDER BY SortOrder, ID", inspectionId, clientId, bpmActivityId),
                DataHelper.Table("SELECT * FROM Schedule WHERE parentScheduleId" & OfClient & "ActivityId) ORDER BY scheduleId", inspectionId, clientId, bpmActivityId)}
            GetInspectionDetailsByID = New DataSet()
            For index = 0 To 2
                tables(index).TableName = {"Inspection", "Activities", "SubInspections"}(index)
                GetInspectionDetailsByID.Tables.Add(tables(index))
            Next
        End Function

        ''' A page of the client's sub-inspections of the parent for the activity whose description contains commonFilter, of status taskstatus (empty: any), on hold only where isHold is 1;
        ''' status gets the activity's status and enableflag whether it still takes sub-inspections (active, not completed).
        Function GetScheduleById(clientId As Integer, userID As Integer, parentSchduleId As Integer, activityID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, ByRef enableflag As Boolean, ByRef status As String,
                                 commonFilter As String, taskstatus As String, isHold As Integer) As DataTable
            status = Convert.ToString(DataHelper.Scalar("SELECT StatusCode FROM BPMActivity WHERE ID = ? AND IsActive", activityID))
            enableflag = status <> "" AndAlso status <> "Completed"
            Return TablePage("SELECT * FROM Schedule WHERE clientId = ? AND parentScheduleId = ? AND ActivityId = ? AND ifnull(Description, '') LIKE ? AND ifnull(?, '') IN ('', status) AND (? = 0 OR status = 'Hold') ORDER BY scheduleId",
                pageIndex, pageSize, recordCount, clientId, parentSchduleId, activityID, DataHelper.Contains(commonFilter), taskstatus, isHold)
        End Function

        ''' A page of the documents of the products (comma-separated ids; empty: the products the user holds).
        Function GetDocumentDetails(userID As Integer, pageSize As Integer, pageIndex As Integer, productIds As String, ByRef recordCount As Long) As TELTATRA.Business.Documentlist
            Return New TELTATRA.Business.Documentlist With {.Documents = DataHelper.Page(Of TELTATRA.Business.BLDocumentsList)("SELECT * FROM DocumentsList WHERE CASE ? WHEN '' THEN ProductId IN (SELECT ProductID FROM EntityProduct WHERE UserId = ?) ELSE ',' || ? || ',' LIKE '%,' || ProductId || ',%' END",
                pageIndex, pageSize, recordCount, "Title", If(productIds, "").Replace(" ", ""), userID, If(productIds, "").Replace(" ", ""))}
        End Function

        ''' A PDF (under FileFolder) of the client's inspections of the vertical, product, checklist (each 0: any) and entities (comma-separated; empty: any) between the dates; "" when there are none.
        Function GetGenericReportExportToPDFFO(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, productId As Long, entityId As String, checklistId As Long, startDate As String, endDate As String) As String
            Dim list = DataHelper.Table("SELECT v.scheduleCode, v.scheduleDate, o.establishmentName, c.checklistName, v.status, v.InspectionResult" & InspectionRows & " LEFT JOIN Checklist c ON c.checklistId = v.checklistId WHERE v.clientId = ? AND ? IN (0, v.verticalId) " &
                "AND ? IN (0, v.productId) AND ? IN (0, v.checklistId) AND (ifnull(?, '') = '' OR ',' || ? || ',' LIKE '%,' || v.entityId || ',%') AND date(v.scheduleDate) BETWEEN date(ifnull(nullif(?, ''), '0001-01-01')) AND date(ifnull(nullif(?, ''), '9999-12-31')) ORDER BY v.scheduleDate",
                clientId, verticalId, productId, checklistId, entityId, entityId, startDate, endDate)
            If list.Rows.Count = 0 Then Return ""
            Return WritePdf(list, "Inspections")
        End Function

        ''' The answer changes of the execution, project and checklist (each 0: any), each with the answer's images.
        Function GetChecklistExecutionDetailsLog(projectId As Integer, executionId As Long, checklistId As Integer) As List(Of ExecutionDetailsLog)
            Return DataHelper.Query(Of ExecutionDetailsLog)("SELECT l.ChecklistExecutionLogingId AS ID, l.ChecklistExecutionId, l.ChecklistConfigurationId, q.Description AS Question, l.UserId, l.OldValue, l.NewValue, l.LogDate, i.dbImageName AS ImageName, i.dbID AS ID_PI_ChecklistExecutionImages " &
                "FROM ChecklistExecutionLoging l JOIN ChecklistExecution e ON e.ID = l.ChecklistExecutionId LEFT JOIN CheckListConfig q ON q.ID = l.ChecklistConfigurationId LEFT JOIN ChecklistExecutionDetails d ON d.ID_PI_ChecklistExecution = e.ID AND d.ID_PI_ChecklistConfiguration = l.ChecklistConfigurationId " &
                "LEFT JOIN CheckListExeImages i ON i.dbID_PI_ChecklistExecutionDetails = d.ID WHERE ? IN (0, e.ID_Project) AND ? IN (0, e.ID) AND ? IN (0, e.ID_PI_Checklist) ORDER BY l.LogDate, l.ChecklistExecutionLogingId", projectId, executionId, checklistId)
        End Function

        ''' The client's checklists of the products the user holds for an entity.
        Function GetUserChecklistLookUp(clientId As Integer, userId As Integer) As DataTable
            Return DataHelper.Table("SELECT DISTINCT c.checklistId, c.checklistName, m.ProductId FROM Checklist c JOIN ChecklistManagement m ON m.ChecklistId = c.checklistId WHERE c.clientId = ? AND m.ProductId IN (SELECT ProductID FROM EntityProduct WHERE UserId = ?) ORDER BY c.checklistName", clientId, userId)
        End Function

        ''' The products the users hold for the client's entities.
        Function GetUserEntityProductLookUp(clientId As Integer) As DataTable
            Return DataHelper.Table("SELECT p.ID, p.EntityID, e.entityName, p.ProductID, p.UserId, u.UserName FROM EntityProduct p JOIN Entity e ON e.entityId = p.EntityID LEFT JOIN Users u ON u.UserId = p.UserId WHERE e.clientId = ? ORDER BY e.entityName, p.ProductID", clientId)
        End Function

        Function GetSyncListByTableCode(clientId As Integer, verticalId As Integer, userId As Integer, tableCode As String) As List(Of TELTATRA.Business.FOSyncTable)
            Return DataHelper.Query(Of TELTATRA.Business.FOSyncTable)("SELECT * FROM FOSyncTables WHERE ClientId = ? AND TableCode = ? ORDER BY ReferenceId", clientId, tableCode)
        End Function
    End Class
End Namespace
