Namespace TELTATRA.Business
    Partial Public Class BLAgendamentor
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
    End Class
End Namespace
