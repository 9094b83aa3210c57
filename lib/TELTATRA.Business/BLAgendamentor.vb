Namespace TELTATRA.Business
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
    End Class
End Namespace
