Namespace TELTATRA.Business
    ''' The iPad's names of the inspection's columns; the service is the checklist.
    Public Class BLAgendamentor
        Property dbID As Long
        Property dbCode As String

        Function GetAgendamentor(scheduleId As String) As BLAgendamentor
            Return DataHelper.QueryFirst(Of BLAgendamentor)("SELECT scheduleId AS dbID, scheduleCode AS dbCode FROM Schedule WHERE scheduleId = ?", scheduleId)
        End Function

        ''' The earlier inspections of the inspection's object, of the product (0: any), newest first; of the checklist and the user unless all are asked for.
        Function GetAllPreviousInspectionsReport(userId As Integer, scheduleId As Integer, productId As Integer, checklistId As Integer, isAllChecklist As Boolean, isAllInspector As Boolean, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of QuickInspectionInfo)
            Return DataHelper.Page(Of QuickInspectionInfo)("SELECT v.*, checklistName FROM ScheduleView v JOIN Schedule c ON c.scheduleId = ? AND c.establishmentId = v.establishmentId AND v.scheduleDate < c.scheduleDate " &
                "LEFT JOIN Checklist k ON k.checklistId = v.checklistId WHERE ? IN (0, v.productId) AND (? OR v.checklistId = ?) AND (? OR v.inspectorId = ?) ORDER BY v.scheduleDate DESC",
                pageIndex, pageSize, recordCount, Nothing, scheduleId, productId, isAllChecklist, checklistId, isAllInspector, userId)
        End Function

        ''' Marks the inspection as taken to (1) or back from (0) the user's device for work offline.
        Function UpdateOfflineInspectionStatus(userId As Integer, scheduleId As Integer, isDownloaded As Integer) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET IsDownloaded = ?, DownloadedBy = ? WHERE scheduleId = ?", isDownloaded, userId, scheduleId) > 0
        End Function

        ''' True when every inspection of the list was marked.
        Function UpdateBulkOfflineInspectionStatus(userId As Integer, scheduleIds As List(Of Integer), isDownloaded As Boolean) As Boolean
            Return scheduleIds.Where(Function(scheduleId) UpdateOfflineInspectionStatus(userId, scheduleId, If(isDownloaded, 1, 0))).Count() = scheduleIds.Count
        End Function

        ''' No scheduleId: the technician's inspections of the object.
        Shared Function UpdateStatusPI(scheduleId As Integer?, projectServiceId As Long, projectId As Long, objectId As Integer, technicianId As Long, Optional endDate As Date? = Nothing, Optional user As Long = 0) As Integer
            Return DataHelper.Execute("UPDATE Schedule SET status = 'Completed' WHERE (scheduleId = ? OR ? IS NULL AND establishmentId = ? AND inspectorId = ?) AND status IS NOT 'Completed'", scheduleId, scheduleId, objectId, technicianId)
        End Function

        Shared Function ReopenAgendamentorStatusForPI(scheduleId As Integer?, projectServiceId As Long, projectId As Long, objectId As Integer, technicianId As Long, endDate As Date?, user As Long, checklistId As Long) As Integer
            DataHelper.Execute("UPDATE ChecklistExecution SET EndDate = NULL WHERE ID_CH_tblAgendamentor IN (SELECT scheduleId FROM Schedule WHERE scheduleId = ? AND status = 'Completed') AND ? IN (0, ID_PI_Checklist)", scheduleId, checklistId)
            Return DataHelper.Execute("UPDATE Schedule SET status = 'Reopened' WHERE scheduleId = ? AND status = 'Completed'", scheduleId)
        End Function

        ''' The projects (entities) with an inspection of the technician.
        Function GetEntitiesForTechnician(userId As Integer) As List(Of LookupData)
            Return DataHelper.Query(Of LookupData)("SELECT DISTINCT entityId AS Id, entityName AS Name FROM Entity WHERE entityId IN (SELECT entityId FROM ScheduleView WHERE inspectorId = ?) ORDER BY entityName", userId)
        End Function

        ''' Only the user who created the inspection deletes it (with its answers); errorCode 4 where none was deleted.
        Function DeleteAgendamentorBasedOnCreatedId(AgendamentorId As Integer, LoginUserid As Integer, ByRef errorCode As String) As Boolean
            If DataHelper.Scalar("SELECT 1 FROM Schedule WHERE scheduleId = ? AND createdBy = ?", AgendamentorId, LoginUserid) IsNot Nothing Then BLCheckListExecution.DeleteAllExecutions(AgendamentorId, 0, 0, 0)
            DeleteAgendamentorBasedOnCreatedId = DataHelper.Execute("DELETE FROM Schedule WHERE scheduleId = ? AND createdBy = ?", AgendamentorId, LoginUserid) > 0
            errorCode = If(DeleteAgendamentorBasedOnCreatedId, 0, Business.ErrorCode.ErrorType.ObjectNotExists)
        End Function

        ''' When the inspection's report last went to the ERP (Nothing: never).
        Shared Function GetLastSentDate(scheduleId As Integer) As Date?
            Dim sentDate = DataHelper.Scalar("SELECT LastSentDate FROM Schedule WHERE scheduleId = ?", scheduleId)
            Return If(sentDate Is Nothing, New Date?, CDate(sentDate))
        End Function

        Function GetClientIdByScheduleId(scheduleId As Integer) As Integer
            Return CInt(If(DataHelper.Scalar("SELECT clientId FROM Schedule WHERE scheduleId = ?", scheduleId), 0))
        End Function

        ''' The number of the ICar work order opened for the inspection.
        Function GetSupplierNoForICar(scheduleId As Integer) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT SupplierNo FROM Schedule WHERE scheduleId = ?", scheduleId))
        End Function

        Function GetProductIdByScheduleId(scheduleId As Long) As Integer
            Return CInt(If(DataHelper.Scalar("SELECT productId FROM Schedule WHERE scheduleId = ?", scheduleId), 0))
        End Function

        ''' ScheduleFilter names what pScheduleFilterId (0: any) is: 1 technician, 2 object, else project; the flags choose the details given.
        Function GetAgendamentorAppointmentInfo(pScheduleFilterId As Long, ScheduleFilter As Integer, dateFrom As Date, dateTo As Date, blnChecklist As Boolean, blnTechnico As Boolean, blnAddress As Boolean, ID_Product As Integer, delegationAddressId As Integer) As List(Of AppointmentInfo)
            Return DataHelper.Query(Of AppointmentInfo)("SELECT v.*, CASE WHEN ? THEN checklistName END AS ChecklistName, CASE WHEN ? THEN technician END AS TechnicoName, CASE WHEN ? THEN o.address END AS Address " &
                "FROM ScheduleView v LEFT JOIN Checklist USING (checklistId) LEFT JOIN Establishment o USING (establishmentId) WHERE date(scheduleDate) BETWEEN date(?) AND date(?) " &
                "AND ? IN (0, CASE ? WHEN 1 THEN inspectorId WHEN 2 THEN establishmentId ELSE v.entityId END) AND ? IN (0, productId) AND " & BLScheduleStatistics.OfBranch & " ORDER BY scheduleDate",
                blnChecklist, blnTechnico, blnAddress, dateFrom, dateTo, pScheduleFilterId, ScheduleFilter, ID_Product, delegationAddressId, delegationAddressId)
        End Function

        ''' The technician's (any, where 0) inspections of the project's object and project service (any, where 0).
        Private Const OfTechnician = " FROM Schedule s JOIN Establishment USING (establishmentId) WHERE entityId = ? AND establishmentId = ? AND ? IN (0, inspectorId) AND ? IN (0, (SELECT min(p.scheduleId) FROM Schedule p WHERE p.establishmentId = s.establishmentId AND p.checklistId = s.checklistId))"

        ''' Closes the technician's inspection and ends its open executions; returns the inspections closed.
        Shared Function CloseProjectPI(scheduleId As Integer?, technicoId As Long) As Integer
            CloseProjectPI = DataHelper.Execute("UPDATE Schedule SET status = 'Completed' WHERE scheduleId = ? AND inspectorId = ? AND status IS NOT 'Completed'", scheduleId, technicoId)
            If CloseProjectPI > 0 Then DataHelper.Execute("UPDATE ChecklistExecution SET EndDate = ? WHERE ID_CH_tblAgendamentor = ? AND EndDate IS NULL", BaseBusiness.GetCurrentDateTime(), scheduleId)
        End Function

        ''' Opened: one of those inspections is not completed.
        Shared Function ProjectIsOpenedForPI(projectId As Integer, projectObjectId As Integer, technicoId As Integer, projectServiceId As Integer) As Boolean
            Return DataHelper.Scalar("SELECT 1" & OfTechnician & " AND status IS NOT 'Completed'", projectId, projectObjectId, technicoId, projectServiceId) IsNot Nothing
        End Function

        ''' There are such inspections and all are completed.
        Shared Function AllServicesCompletedForPI(projectId As Integer, projectObjectId As Integer, technicoId As Integer, projectServiceId As Integer) As Boolean
            Return Convert.ToInt32(DataHelper.Scalar("SELECT min(status IS 'Completed')" & OfTechnician, projectId, projectObjectId, technicoId, projectServiceId)) = 1
        End Function

        ''' 1 scheduled, 2 reopened, 3 completed, 4 cancelled; 0 where there is no such inspection.
        Function GetInspectionStatus(scheduleId As Long) As Integer
            Return CInt(If(DataHelper.Scalar("SELECT CASE status WHEN 'Reopened' THEN 2 WHEN 'Completed' THEN 3 WHEN 'Cancelled' THEN 4 ELSE 1 END FROM Schedule WHERE scheduleId = ?", scheduleId), 0))
        End Function

        ''' Closed: completed or cancelled.
        Function GetInspectionClosedStatus(scheduleId As Long) As Boolean
            Return GetInspectionStatus(scheduleId) >= 3
        End Function

        ''' Stores the price, VAT rate and price with VAT of the technician's inspection; False where it is not the technician's.
        Function SaveInspectionPrice(technicianId As Integer, scheduleId As Integer, inspectionPrice As Decimal, vatPercentage As Decimal, inspectionPriceWithVAT As Decimal) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET price = ?, vatPercent = ?, priceWithVat = ? WHERE scheduleId = ? AND inspectorId = ?", inspectionPrice, vatPercentage, inspectionPriceWithVAT, scheduleId, technicianId) > 0
        End Function

        Private Const AgendaRows = "SELECT * FROM (SELECT v.scheduleId, v.clientId, v.verticalId, v.entityId AS ProjectId, establishmentId AS ProjectObjectId, productId, checklistId, inspectorId AS TechnicoId, scheduleCode, scheduleDate, status, " &
            "CASE status WHEN 'Reopened' THEN 2 WHEN 'Completed' THEN 3 WHEN 'Cancelled' THEN 4 ELSE 1 END AS StatusId, entityName AS ProjectName, establishmentCode AS ObjectCode, establishmentName AS ObjectName, checklistName, technician AS TechnicoName" & Joins & "1) WHERE "
        ''' The technician's own inspections, or (AllInspection 1) all of the technician's client.
        Private Const OwnOrClient = "(TechnicoId = ? OR ? = 1 AND clientId = (SELECT clientId FROM Users WHERE UserId = ?))"
        Private Const Filters = " AND ifnull(ProjectName, '') LIKE ? AND (ScheduleDate IS NULL OR date(ScheduleDate) BETWEEN date(?) AND date(?)) AND ifnull(ScheduleCode, '') || ' ' || ifnull(ObjectName, '') || ' ' || ifnull(ProjectName, '') LIKE ? AND (? OR StatusId < 3) AND ? IN (0, StatusId) AND ? IN (0, ProductId) AND ? IN (0, ProjectId)"

        ''' The inspections who names, with the project (entity) name, dates, text, status (0: any), product and project (0: any) filters; closed ones (completed, cancelled) only where asked for.
        Friend Shared Function Agenda(who As String, whoValues As Object(), entityName As String, dateFrom As Date, dateTo As Date, searchText As String, isShowClosedInspection As Boolean, statusId As Integer, productId As Integer, projectId As Integer, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of ScheduledProjects)
            Return DataHelper.PageFrom(Of ScheduledProjects)(AgendaRows & who & Filters, startIndex, pageSize, recordCount, "ScheduleDate",
                whoValues.Concat({DataHelper.Contains(entityName), dateFrom, dateTo, DataHelper.Contains(searchText), isShowClosedInspection, statusId, productId, projectId}).ToArray())
        End Function

        Function GetScheduledProjectsWithPaging(technicianId As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, searchText As String, isShowClosedInspection As Boolean, statusId As Integer, productId As Integer, allInspection As Integer, Optional projectId As Integer = 0) As List(Of ScheduledProjects)
            Return Agenda(OwnOrClient, {technicianId, allInspection, technicianId}, entityName, dateFrom, dateTo, searchText, isShowClosedInspection, statusId, productId, projectId, startIndex, pageSize, recordCount)
        End Function

        ''' The inspections of the object with the code.
        Function GetScheduledProjectsUsingObjectCode(userId As Integer, code As String, statusId As Integer, searchText As String, dateFrom As Date, dateTo As Date, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, allInspection As Integer) As List(Of ScheduledProjects)
            Return Agenda(OwnOrClient & " AND ObjectCode = ?", {userId, allInspection, userId, code}, "", dateFrom, dateTo, searchText, True, statusId, 0, 0, startIndex, pageSize, recordCount)
        End Function

        ''' The inspections of the members of the technician's user groups (of one member, where filterTechnicianId is not 0).
        Function GetGroupUsersScheduledListWithPaging(technicianId As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, pageSize As Integer, searchText As String, isShowClosedInspection As Boolean, inspectionStatusId As Integer, filterTechnicianId As Integer, ByRef recordCount As Integer, productId As Integer, allInspection As Integer) As List(Of ScheduledProjects)
            Return Agenda("(TechnicoId IN (SELECT UserId FROM UserGroupUsers WHERE UserGroupId IN (SELECT UserGroupId FROM UserGroupUsers WHERE UserId = ?)) OR " & OwnOrClient & ") AND ? IN (0, TechnicoId)",
                {technicianId, technicianId, allInspection, technicianId, filterTechnicianId}, entityName, dateFrom, dateTo, searchText, isShowClosedInspection, inspectionStatusId, productId, 0, startIndex, pageSize, recordCount)
        End Function

        ''' The open inspections of the technician's client that no technician has yet.
        Function GetUnScheduledProjectsWithPaging(technicianId As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, searchText As String) As List(Of ScheduledProjects)
            Return Agenda("ifnull(TechnicoId, 0) = 0 AND clientId = (SELECT clientId FROM Users WHERE UserId = ?)", {technicianId}, entityName, dateFrom, dateTo, searchText, False, 0, 0, 0, startIndex, pageSize, recordCount)
        End Function

        ''' Started once the inspection has an execution with a start date, or (status given) once it has that status.
        Function IsExecutionStarted(scheduleId As Integer, Optional inspectionStatus As StatusInformation = Nothing) As Boolean
            Return CInt(DataHelper.Scalar("SELECT (SELECT count(*) FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = ? AND StartDate IS NOT NULL) + (SELECT count(*) FROM Schedule WHERE scheduleId = ? AND status = ?)", scheduleId, scheduleId, inspectionStatus?.Status)) > 0
        End Function

        ''' The re-inspections listed that have not started go.
        Function RemoveReInspection(userId As Integer, scheduleIds As List(Of Integer)) As Boolean
            Return Remove(userId, "parentScheduleId > 0 AND scheduleId IN (SELECT value FROM json_each(?))", "[" & String.Join(",", scheduleIds) & "]") > 0
        End Function

        ''' The other inspections of the project service's object and checklist.
        Function GetProjectObjectSchedules(projectServiceId As Integer, currentScheduleId As Integer) As List(Of LookupData)
            Return DataHelper.Query(Of LookupData)("SELECT scheduleId AS Id, scheduleCode AS Name FROM Schedule s JOIN ProjectServices p ON p.ProjectObjectId = s.establishmentId AND p.ServiceId = s.checklistId WHERE p.ProjectServicesId = ? AND s.scheduleId <> ? ORDER BY s.scheduleDate, s.scheduleId",
                projectServiceId, currentScheduleId)
        End Function

        ''' Times the inspection (dated at the start), given to technicoId where not 0; False where the end is before the start or no inspection has the id.
        Function UpdateScheduleTime(scheduleId As Integer, startTime As Date, endTime As Date, technicoId As Integer, loginUserId As Integer) As Boolean
            Return endTime >= startTime AndAlso DataHelper.Execute("UPDATE Schedule SET scheduleDate = ?, startTime = ?, endTime = ?, inspectorId = coalesce(nullif(?, 0), inspectorId), UpdatedBy = ? WHERE scheduleId = ?",
                startTime, startTime, endTime, technicoId, loginUserId, scheduleId) > 0
        End Function

        Property StatusID As Integer

        Property dbAgendamentorStatusId As Integer
            Get
                Return StatusID
            End Get
            Set(value As Integer)
                StatusID = value
            End Set
        End Property

        Property dbProjectId As Long
            Get
                Return entityId
            End Get
            Set(value As Long)
                entityId = value
            End Set
        End Property

        Property dbProjectObjectId As Long
            Get
                Return establishmentId
            End Get
            Set(value As Long)
                establishmentId = value
            End Set
        End Property

        Property dbProjectServiceId As Integer
            Get
                Return checklistId
            End Get
            Set(value As Integer)
                checklistId = value
            End Set
        End Property

        Property dbScheduleDate As Date
            Get
                Return scheduleDate
            End Get
            Set(value As Date)
                scheduleDate = value
            End Set
        End Property

        Property dbReferenceNumber As String
            Get
                Return scheduleCode
            End Get
            Set(value As String)
                scheduleCode = value
            End Set
        End Property

        Property dbTechnicoId As Integer
            Get
                Return inspectorId
            End Get
            Set(value As Integer)
                inspectorId = value
            End Set
        End Property

        Property dbCreatedUserId As Long
            Get
                Return createdBy
            End Get
            Set(value As Long)
                createdBy = value
            End Set
        End Property

        ''' An answer from the iPad opens the unfinished inspection.
        Shared Function UpdateStatusPI_IPad(scheduleId As Integer) As Integer
            Return DataHelper.Execute("UPDATE Schedule SET status = 'Opened' WHERE scheduleId = ? AND " & Unfinished, scheduleId)
        End Function

        Function GetScheduledProjectsByPaging(technicianId As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, allInspection As Integer) As List(Of ScheduledProjects)
            Return GetScheduledProjectsWithPaging(technicianId, entityName, dateFrom, dateTo, startIndex, pageSize, recordCount, "", False, 0, 0, allInspection)
        End Function

        ''' The technician's open inspections, all of them.
        Function GetScheduledProjects(technicianId As Integer, entityName As String, dateFrom As Date, dateTo As Date) As List(Of ScheduledProjects)
            Return GetScheduledProjectsWithPaging(technicianId, entityName, dateFrom, dateTo, 0, Integer.MaxValue, 0, "", False, 0, 0, 0)
        End Function

        ''' The technician's unfinished inspections whose reference contains the text.
        Function GeAdHocSchedules(referenceNo As String, technicianId As Integer) As List(Of BLAgendamentor)
            Return Find(Of BLAgendamentor)("inspectorId = ? AND ifnull(scheduleCode, '') LIKE ? AND " & Unfinished & " ORDER BY scheduleDate", technicianId, DataHelper.Contains(referenceNo))
        End Function

        ''' ScheduleFilter names what pScheduleFilterId is: 1 a project, 2 an object, 3 a checklist, else a technician; inspections dated dateFrom to dateTo.
        Function GetAgendamentorByScheduleFilter(pScheduleFilterId As Integer, ScheduleFilter As Integer, dateFrom As DateTime, dateTo As DateTime) As List(Of BLAgendamentor)
            Return Find(Of BLAgendamentor)("CASE ? WHEN 1 THEN v.entityId WHEN 2 THEN v.establishmentId WHEN 3 THEN v.checklistId ELSE v.inspectorId END = ? AND date(scheduleDate) BETWEEN date(?) AND date(?) ORDER BY scheduleDate", ScheduleFilter, pScheduleFilterId, dateFrom, dateTo)
        End Function

        Function GetScheduleByScheduleID(pScheduleID As Long) As BLAgendamentor
            Return Find(Of BLAgendamentor)("scheduleId = ?", pScheduleID).FirstOrDefault()
        End Function

        ''' The checklist's inspections of those technicians on the preferred day from the preferred time on (what keeps them busy then).
        Function GetScheduleByChecklistID(pChecklistID As Long, lstEmployee As List(Of BLEmployeeBasics), pPreferenceDate As Date, pPreferenceTime As Date) As List(Of BLAgendamentor)
            Return Find(Of BLAgendamentor)("v.checklistId = ? AND inspectorId IN (SELECT value FROM json_each(?)) AND date(scheduleDate) = date(?) AND time(ifnull(endTime, scheduleDate)) >= time(?) ORDER BY startTime",
                pChecklistID, BLEmployeeBasics.Ids(If(lstEmployee, New List(Of BLEmployeeBasics)).Select(Function(employee) CInt(employee.UserId))), pPreferenceDate, pPreferenceTime)
        End Function

        ''' The technician's inspection with the code (employeeId 0: anyone's); 0 where none.
        Function GetScheduleIdByScheduleCode(pScheduleCode As String, employeeId As Long) As Long
            Return Convert.ToInt64(If(DataHelper.Scalar("SELECT scheduleId FROM Schedule WHERE scheduleCode = ? AND ? IN (0, inspectorId)", pScheduleCode, employeeId), 0))
        End Function
    End Class
End Namespace
