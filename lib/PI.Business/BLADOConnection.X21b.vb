Namespace PI.Business
    Partial Public Class BLADOConnection
        ''' A project is an entity: its inspections per status.
        Function GetProjectBarChartReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable
            Return DataHelper.Table("SELECT status AS Status, count(*) AS Total FROM ScheduleView WHERE clientId = ? AND verticalId = ? AND entityId = ? GROUP BY status ORDER BY status", clientId, verticalId, projectId)
        End Function

        ''' Each object of the project with its inspections and those concluded.
        Function GetProjectBubbleChartReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable
            Return DataHelper.Table("SELECT o.establishmentName AS ObjectName, count(s.scheduleId) AS Inspections, ifnull(sum(s.Lifecycle = 4), 0) AS Concluded FROM Establishment o LEFT JOIN Schedule s USING (establishmentId) " &
                                    "WHERE o.clientId = ? AND o.verticalId = ? AND o.entityId = ? GROUP BY o.establishmentId ORDER BY ObjectName", clientId, verticalId, projectId)
        End Function

        Function GetProjectExecutionReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataSet
            GetProjectExecutionReportData = New DataSet()
            GetProjectExecutionReportData.Tables.Add(DataHelper.Table("SELECT scheduleId, scheduleCode, scheduleDate, status, technician, doneDate FROM ScheduleView WHERE clientId = ? AND verticalId = ? AND entityId = ? ORDER BY scheduleDate", clientId, verticalId, projectId))
        End Function

        ''' The project's tasks per status.
        Function GetProjectTaskReportData(clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Long) As DataTable
            Return DataHelper.Table("SELECT ifnull(StatusType, '') AS Status, count(*) AS Total FROM TM_TaskView WHERE ProjectId = ? AND ProjectId IN (SELECT entityId FROM Entity WHERE clientId = ?) GROUP BY StatusType ORDER BY Status", projectId, clientId)
        End Function

        Function GetAllOrgHierarchyPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT o.*, p.OrgName AS ParentName FROM OrgHierarchy o LEFT JOIN OrgHierarchy p ON p.ID = o.ParentId WHERE o.ClientId = ? AND o.VerticalId = ? AND ifnull(o.OrgCode, '') || ' ' || o.OrgName LIKE ? ORDER BY o.OrgName",
                             pageIndex, pageSize, recordCount, clientId, verticalId, DataHelper.Contains(filterCondition))
        End Function

        Function GetAllBPMDefinition(clientId As Integer) As List(Of PI.Entity.BPMDefintion)
            Return DataHelper.Query(Of PI.Entity.BPMDefintion)("SELECT * FROM BPMDefinition WHERE ClientId = ? ORDER BY Description", clientId)
        End Function

        Function GetAllNotificationDefinitionPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT * FROM NotificationDefinition WHERE ClientId = ? AND VerticalId = ? AND ifnull(NotificationCode, '') || ' ' || NotificationName LIKE ? ORDER BY NotificationName",
                             pageIndex, pageSize, recordCount, clientId, verticalId, DataHelper.Contains(filterCondition))
        End Function

        Function DeleteSupervisorRecord(id As Integer, entityId As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM ImmediateSupervisors WHERE ID = ? AND ID_PI_Entity = ?", id, entityId) > 0
        End Function

        ''' A user has one supervisor per entity: 0 where another mapping has the user.
        Function SaveSupervisorMapping(supervisor As PI.Entity.ImmediateSupervisors) As Integer
            If Convert.ToInt64(DataHelper.Scalar("SELECT count(*) FROM ImmediateSupervisors WHERE ID_PI_Entity = ? AND UserId = ? AND ID <> ?", supervisor.ID_PI_Entity, supervisor.UserId, supervisor.ID)) > 0 Then Return 0
            Return CInt(DataHelper.Save("ImmediateSupervisors", supervisor))
        End Function

        ''' The client's users of the entity that have no supervisor there yet, the supervisor left out (a list of PI.Entity.Lookup).
        Function GetMultipleEntityUsers(loginClientID As Integer, languageID As Integer, vertical As Integer, loginUserId As Integer, iD_PI_Entity As Integer, immediateSupervisorID As Integer) As Object
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT u.UserId AS Id, u.UserName AS Name FROM UserEntity JOIN Users u USING (UserId) WHERE EntityId = ? AND u.clientId = ? AND u.UserId <> ? " &
                                                         "AND u.UserId NOT IN (SELECT UserId FROM ImmediateSupervisors WHERE ID_PI_Entity = ?) ORDER BY u.UserName", iD_PI_Entity, loginClientID, immediateSupervisorID, iD_PI_Entity)
        End Function

        ''' iD_PI_Entity 0: the mappings of every entity.
        Function GetSupervisorMappingPaging(loginClientID As Integer, languageID As Integer, vertical As Integer, loginUserId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, iD_PI_Entity As Integer, ByRef recordCount As Long) As List(Of PI.Entity.ImmediateSupervisors)
            Dim count As Integer
            GetSupervisorMappingPaging = DataHelper.Page(Of PI.Entity.ImmediateSupervisors)("SELECT m.*, u.UserName, s.UserName AS SupervisorName FROM ImmediateSupervisors m JOIN Users u ON u.UserId = m.UserId LEFT JOIN Users s ON s.UserId = m.ImmediateSupervisorId " &
                "WHERE m.ClientId = ? AND ? IN (0, m.ID_PI_Entity) AND u.UserName || ' ' || ifnull(s.UserName, '') LIKE ?", pageIndex, pageSize, count, "UserName", loginClientID, iD_PI_Entity, DataHelper.Contains(filterCondition))
            recordCount = count
        End Function
    End Class
End Namespace
