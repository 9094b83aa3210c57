Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    ''' The workflow (BPM) activities of inspections (table BPMActivity).
    Partial Public Class BLBPMDefinition
        Private Const Change = "UPDATE BPMActivity SET StatusCode = ?, Comments = ifnull(?, Comments), UpdatedBy = ?, UpdatedDate = ? WHERE ID = ?"
        Private Const Deactivate = "UPDATE BPMActivity SET IsActive = 0 WHERE ID = ?"

        Function UpdateExecutionActivity(statusCode As String, activityId As Long, Optional comments As String = Nothing, Optional userId As Integer = 0) As Boolean
            Return DataHelper.Execute(Change, statusCode, comments, userId, TELTATRA.Business.BaseBusiness.GetCurrentDateTime(), activityId) > 0
        End Function

        ''' activityId 0: all the inspection's activities.
        Function updateDisgaree(activityId As Long, userId As Integer, disagree As Boolean, scheduleId As Integer) As Integer
            Return DataHelper.Execute("UPDATE BPMActivity SET Disagree = ?, UpdatedBy = ? WHERE ScheduleId = ? AND ? IN (0, ID)", disagree, userId, scheduleId, activityId)
        End Function

        Function GetActivityComments(activityId As Long) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT Comments FROM BPMActivity WHERE ID = ?", activityId))
        End Function

        ''' The activity takes the status; the inactive one is ended.
        Function updateReportSubmission(statusCode As String, activityId As Long, comments As String, userId As Integer, inactiveActivityId As Long) As Boolean
            DataHelper.Execute(Deactivate, inactiveActivityId)
            Return UpdateExecutionActivity(statusCode, activityId, comments, userId)
        End Function

        ''' Both activities take the status, the inactive one is ended; returns the activities changed.
        Function RejectByReviewAll(activityId As Long, statusCode As String, reviewAllActivityId As Long, userId As Integer, comments As String, inactiveActivityId As Long) As Integer
            DataHelper.Execute(Deactivate, inactiveActivityId)
            Return {activityId, reviewAllActivityId}.Count(Function(id) UpdateExecutionActivity(statusCode, id, comments, userId))
        End Function

        Private Shared Sub AddComment(activityId As Long, userId As Integer, statusCode As String, comments As String)
            DataHelper.Execute("INSERT INTO BPMActivityComments (ActivityId, UserId, StatusCode, Comments, CreatedDate) VALUES (?, ?, ?, ?, ?)", activityId, userId, statusCode, comments, BaseBusiness.GetCurrentDateTime())
        End Sub

        ''' The project's (entityId or projectId) activities, audit ones or not, of the checklist and activity (0: any) that are the user's or no one's.
        Function GetBPMActivityUserDetails(userID As Integer, entityId As Long, checklistID As Integer, activityId As Long, projectId As Integer, isAudit As Integer) As GetActivitiesResult
            GetBPMActivityUserDetails = If(DataHelper.QueryFirst(Of GetActivitiesResult)("SELECT d.ID AS ID_PI_BPMDefinition, d.Description FROM Entity e JOIN BPMDefinition d ON d.ID = e.ID_PI_BPMDefinition WHERE e.entityId IN (?, ?)", entityId, projectId), New GetActivitiesResult())
            GetBPMActivityUserDetails.Activities = DataHelper.Query(Of BPMActivitiesExecution)("SELECT * FROM BPMActivity WHERE ProjectId IN (?, ?) AND ? IN (0, ChecklistId) AND ? IN (0, ID) AND IsAudit = ? AND ifnull(UserId, 0) IN (0, ?) ORDER BY SortOrder, ID",
                entityId, projectId, checklistID, activityId, isAudit, userID)
        End Function

        ''' The definition with its steps; Nothing when no definition has the id.
        Function GetBPMDefinitionByID(userID As Integer, id_BPMDefinition As Long) As GetActivitiesResult
            GetBPMDefinitionByID = DataHelper.QueryFirst(Of GetActivitiesResult)("SELECT ID AS ID_PI_BPMDefinition, Description FROM BPMDefinition WHERE ID = ?", id_BPMDefinition)
            If GetBPMDefinitionByID IsNot Nothing Then GetBPMDefinitionByID.Activities = DataHelper.Query(Of BPMActivitiesExecution)("SELECT * FROM BPMDefinitionActivity WHERE BPMDefinitionId = ? ORDER BY SortOrder, ID", id_BPMDefinition)
        End Function

        ''' A new project of the client's definition (or the project given) with an inspection of the object and the definition's activities on it; returns the project id, 0 when the client has no such definition.
        Function ProjectCreation(scheduleDetails As BPMScheduleDetails) As Integer
            If DataHelper.Scalar("SELECT 1 FROM BPMDefinition WHERE ID = ? AND ClientId = ?", scheduleDetails.ID_PI_BPMDefinition, scheduleDetails.ClientId) Is Nothing Then Return 0
            Dim projectId = scheduleDetails.ProjectId
            If projectId = 0 Then projectId = DataHelper.Scalar("INSERT INTO Entity (clientId, verticalId, entityName, ID_PI_BPMDefinition, ProjectStatus, ProjectDate, createdBy) VALUES (?, ?, ?, ?, 'Open', ?, ?); SELECT last_insert_rowid()",
                scheduleDetails.ClientId, scheduleDetails.VerticalId, scheduleDetails.ProjectName, scheduleDetails.ID_PI_BPMDefinition, BaseBusiness.GetCurrentDateTime(), scheduleDetails.UserId)
            Dim scheduleId = DataHelper.Scalar("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, inspectorId, scheduleDate, status, createdBy) VALUES (?, ?, ?, ?, ?, ?, 'Scheduled', ?); SELECT last_insert_rowid()",
                scheduleDetails.ClientId, scheduleDetails.VerticalId, scheduleDetails.EstablishmentId, scheduleDetails.ChecklistId, scheduleDetails.InspectorId, If(scheduleDetails.ScheduleDate, BaseBusiness.GetCurrentDateTime()), scheduleDetails.UserId)
            DataHelper.Execute("INSERT INTO BPMActivity (ProjectId, ScheduleId, ActivityName, UserId, ChecklistId, SortOrder, IsAudit, StatusCode) SELECT ?, ?, ActivityName, UserId, ChecklistId, SortOrder, IsAudit, 'Pending' FROM BPMDefinitionActivity WHERE BPMDefinitionId = ?",
                projectId, scheduleId, scheduleDetails.ID_PI_BPMDefinition)
            Return projectId
        End Function

        ''' Saves the activity (ID 0: a new, active one) and keeps its status and comments in the history; returns its id, 0 where no activity has the id.
        Function SaveUserActivity(activityDetails As BPMActivitiesExecution) As Long
            If activityDetails.ID = 0 Then activityDetails.IsActive = True
            activityDetails.UpdatedDate = BaseBusiness.GetCurrentDateTime()
            SaveUserActivity = DataHelper.Save("BPMActivity", activityDetails)
            If SaveUserActivity > 0 Then AddComment(SaveUserActivity, activityDetails.UpdatedBy, activityDetails.StatusCode, activityDetails.Comments)
        End Function

        ''' Cancels an active activity of the client's project; returns the activities cancelled.
        Function CancelActivity(activityExecutionID As Long, userID As Integer, clientID As Integer) As Long
            CancelActivity = DataHelper.Execute("UPDATE BPMActivity SET StatusCode = 'Cancelled', IsActive = 0, UpdatedBy = ?, UpdatedDate = ? WHERE ID = ? AND IsActive AND ProjectId IN (SELECT entityId FROM Entity WHERE clientId = ?)",
                userID, BaseBusiness.GetCurrentDateTime(), activityExecutionID, clientID)
            If CancelActivity > 0 Then AddComment(activityExecutionID, userID, "Cancelled", Nothing)
        End Function

        Function GetWorkflowActivityComments(projectID As Long) As BPMcommentslist
            Return New BPMcommentslist With {.ProjectId = projectID, .Comments = DataHelper.Query(Of BPMActivitiesExecution)("SELECT a.ID, a.ProjectId, a.ScheduleId, a.ActivityName, c.StatusCode, c.Comments, c.UserId AS UpdatedBy, c.CreatedDate AS UpdatedDate " &
                "FROM BPMActivityComments c JOIN BPMActivity a ON a.ID = c.ActivityId WHERE a.ProjectId = ? ORDER BY c.ID", projectID)}
        End Function

        ''' The project's audit activities take the status and observation (returns how many); a reschedule date moves the audited inspections not yet completed.
        Function ScheduleApproveAudit(projectId As Integer, userId As Integer, observation As String, status As String, clientID As Integer, rescheduleDate As Date?) As Long
            Const AuditOfClient = "ProjectId = ? AND IsAudit AND IsActive AND ProjectId IN (SELECT entityId FROM Entity WHERE clientId = ?)"
            If rescheduleDate.HasValue Then DataHelper.Execute("UPDATE Schedule SET scheduleDate = ? WHERE status IS NOT 'Completed' AND scheduleId IN (SELECT ScheduleId FROM BPMActivity WHERE " & AuditOfClient & ")", rescheduleDate, projectId, clientID)
            Return DataHelper.Execute("UPDATE BPMActivity SET StatusCode = ?, Comments = ?, UpdatedBy = ?, UpdatedDate = ? WHERE " & AuditOfClient, status, observation, userId, BaseBusiness.GetCurrentDateTime(), projectId, clientID)
        End Function

        ''' Completes the project once none of its active activities is open; returns 1 when it changed.
        Function UpdateProjectStatus(projectId As Integer, userId As Integer) As Integer
            Return DataHelper.Execute("UPDATE Entity SET ProjectStatus = 'Completed' WHERE entityId = ? AND ProjectStatus IS NOT 'Completed' AND NOT EXISTS (SELECT 1 FROM BPMActivity WHERE ProjectId = entityId AND IsActive AND StatusCode NOT IN ('Completed', 'Accepted'))", projectId)
        End Function

        ''' A page of the client's project's active activities with the reviews they had under the review activity (0: any).
        Function GetBPMProjectReviewallActivity(verticalId As Integer, clientId As Integer, projectId As Integer, activityID As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return Global.TaskManager.Task.TablePage("SELECT a.ID, a.ActivityName, a.StatusCode, a.UserId, r.ReviewAllActivityId, r.UserId AS ReviewedBy, r.CreatedDate AS ReviewedDate FROM BPMActivity a JOIN Entity e ON e.entityId = a.ProjectId " &
                "LEFT JOIN ReviewAll r ON r.ActivityId = a.ID AND ? IN (0, r.ReviewAllActivityId) WHERE a.ProjectId = ? AND e.clientId = ? AND a.IsActive ORDER BY a.SortOrder, a.ID", pageIndex, pageSize, recordCount, Nothing, activityID, projectId, clientId)
        End Function

        ''' Records the activity as reviewed under the review activity (once a pair); returns that record's id.
        Function InsertReviewAll(reviewAllActivityID As Long, userID As Integer, activityID As Long) As Long
            DataHelper.Execute("INSERT OR IGNORE INTO ReviewAll (ReviewAllActivityId, ActivityId, UserId, CreatedDate) VALUES (?, ?, ?, ?)", reviewAllActivityID, activityID, userID, BaseBusiness.GetCurrentDateTime())
            Return Convert.ToInt64(DataHelper.Scalar("SELECT ID FROM ReviewAll WHERE ReviewAllActivityId = ? AND ActivityId = ?", reviewAllActivityID, activityID))
        End Function

        ''' Each listed activity takes the list's status and comments, reviewed under its review activity; returns the activities changed.
        Function SaveAcceptAll(scheduleDetails As ReviewList, userID As Integer) As Integer
            Dim status = If(String.IsNullOrEmpty(scheduleDetails.StatusCode), "Accepted", scheduleDetails.StatusCode)
            Return scheduleDetails.ActivityIDs.Where(Function(activityId) UpdateExecutionActivity(status, activityId, scheduleDetails.Comments, userID) AndAlso InsertReviewAll(scheduleDetails.ReviewAllActivityID, userID, activityId) > 0).Count()
        End Function

        Function GetNotificationList(userID As Integer, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As NotificationList
            Return New NotificationList With {.Notifications = DataHelper.Page(Of PI.Entity.Notifications)("SELECT * FROM Notifications WHERE UserId = ?", pageIndex, pageSize, recordCount, "CreatedDate DESC", userID), .UnreadCount = GetNotificationBadgeCount(userID)}
        End Function

        ''' The user's unread notifications.
        Function GetNotificationBadgeCount(userID As Integer) As Long
            Return Convert.ToInt64(DataHelper.Scalar("SELECT count(*) FROM Notifications WHERE UserId = ? AND Status = 'Unread'", userID))
        End Function

        ''' The user's notification takes the status ('Read' stamps ReadDate); returns the rows changed.
        Function SaveNotificationStatus(notificationID As Long, status As String, userID As Integer) As Long
            Return DataHelper.Execute("UPDATE Notifications SET Status = ?, ReadDate = CASE ? WHEN 'Read' THEN ? END WHERE NotificationId = ? AND UserId = ?", status, status, BaseBusiness.GetCurrentDateTime(), notificationID, userID)
        End Function

        ''' Keeps the device's (IMEI) push token for the user, one row a device; returns the device row's id.
        Function SaveUserToken(employeeId As Integer, userDeviceToken As String, deviceFamily As String, IMEINumber As String) As Long
            DataHelper.Execute("INSERT INTO Device (DeviceId, DeviceFamily, UserId, DeviceToken) VALUES (?, ?, ?, ?) ON CONFLICT (DeviceId) DO UPDATE SET DeviceFamily = excluded.DeviceFamily, UserId = excluded.UserId, DeviceToken = excluded.DeviceToken",
                IMEINumber, deviceFamily, employeeId, userDeviceToken)
            Return Convert.ToInt64(DataHelper.Scalar("SELECT ID FROM Device WHERE DeviceId = ?", IMEINumber))
        End Function

        ''' Forgets the device's push token; returns the tokens removed.
        Function DeleteUserDeviceToken(IMEINumber As String) As Long
            Return DataHelper.Execute("UPDATE Device SET DeviceToken = NULL WHERE DeviceId = ? AND DeviceToken IS NOT NULL", IMEINumber)
        End Function

        ''' A sub-inspection of the parent's object and checklist for the activity (agendamentorId 0: new, else that sub-inspection updated); returns its id, 0 where the parent or sub-inspection is missing.
        Function SubAgendamentorCreation(parentAgendamentorId As Integer, activityID As Long, userID As Integer, description As String, agendamentorId As Integer, longitude_X As String, lattitude_Y As String, pinColorCode As String) As Integer
            If agendamentorId <> 0 Then Return If(DataHelper.Execute("UPDATE Schedule SET Description = ?, Longitude_X = ?, Lattitude_Y = ?, PinColorCode = ?, UpdatedBy = ? WHERE scheduleId = ? AND parentScheduleId = ?",
                description, longitude_X, lattitude_Y, pinColorCode, userID, agendamentorId, parentAgendamentorId) > 0, agendamentorId, 0)
            Return Convert.ToInt32(DataHelper.Scalar("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, inspectorId, scheduleDate, status, createdBy, parentScheduleId, ActivityId, Description, Longitude_X, Lattitude_Y, PinColorCode) " &
                "SELECT clientId, verticalId, establishmentId, checklistId, ?, ?, 'Scheduled', ?, scheduleId, ?, ?, ?, ?, ? FROM Schedule WHERE scheduleId = ?; SELECT CASE changes() WHEN 0 THEN 0 ELSE last_insert_rowid() END",
                userID, BaseBusiness.GetCurrentDateTime(), userID, activityID, description, longitude_X, lattitude_Y, pinColorCode, parentAgendamentorId))
        End Function

        ''' Deletes a sub-inspection whose checklist is not executed yet.
        Function DeleteSchedule(agendamentorId As Integer) As Boolean
            Return DataHelper.Execute("DELETE FROM Schedule WHERE scheduleId = ? AND parentScheduleId > 0 AND NOT EXISTS (SELECT 1 FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = scheduleId)", agendamentorId) > 0
        End Function

        ''' Completes the client's inspection once its checklist is executed (or where forceClose); errorMessage says why not.
        Function UpdateScheduleStatus(agendamentorId As Integer, clientId As Integer, languageId As Integer, verticalId As Integer, forceClose As Boolean, ByRef isChecklistExecuted As Boolean, ByRef errorMessage As String) As Boolean
            isChecklistExecuted = DataHelper.Scalar("SELECT 1 FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = ?", agendamentorId) IsNot Nothing
            errorMessage = If(isChecklistExecuted OrElse forceClose, "", "ChecklistNotExecuted")
            If errorMessage = "" AndAlso DataHelper.Execute("UPDATE Schedule SET status = 'Completed', ClosedDate = ? WHERE scheduleId = ? AND clientId = ?", BaseBusiness.GetCurrentDateTime(), agendamentorId, clientId) = 0 Then errorMessage = "RecordNotFound"
            Return errorMessage = ""
        End Function

        ''' The inspector accepts (acceptanceState 1) or rejects the open inspections of the client's project; a reschedule date moves them. False (errorMessage RecordNotFound) where none changed.
        Function SendForScheduleAcceptance(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, projectId As Long, acceptanceState As Integer, observation As String, ByRef errorMessage As String, rescheduleDate As Date?) As Boolean
            Dim changed = DataHelper.Execute("UPDATE Schedule SET status = ?, Observation = ?, scheduleDate = ifnull(?, scheduleDate), UpdatedBy = ? WHERE status IS NOT 'Completed' AND scheduleId IN (SELECT a.ScheduleId FROM BPMActivity a JOIN Entity e ON e.entityId = a.ProjectId WHERE a.ProjectId = ? AND e.clientId = ?)",
                                             If(acceptanceState = 1, "Accepted", "Rejected"), observation, rescheduleDate, userId, projectId, clientId)
            errorMessage = If(changed = 0, "RecordNotFound", String.Empty)
            Return changed > 0
        End Function
    End Class
End Namespace
