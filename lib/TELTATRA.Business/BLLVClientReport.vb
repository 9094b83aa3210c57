Namespace TELTATRA.Business
    ''' The restaurant (LV) report: completed inspections of the period by technician, his region, product, checklist and request type (0: any).
    Public Class BLLVClientReport
        Private Const Selection = " FROM ScheduleView v LEFT JOIN Establishment o USING (establishmentId) LEFT JOIN Entity e ON e.entityId = v.entityId WHERE status = 'Completed' AND ? IN (0, inspectorId) AND date(doneDate) BETWEEN date(?) AND date(?) " &
            "AND (? = 0 OR inspectorId IN (SELECT EmployeeId FROM EmployeeRegions WHERE RegionId = ?)) AND ? IN (0, productId) AND ? IN (0, checklistId) AND ? IN (0, requestTypeId)"

        ''' Result A: approved, F: failed; loPercentage gets their shares, lstEntities each project's counts; returns the inspections.
        Function GetLVRestaurantReport(technicianId As Long, inspectionFromDate As DateTime, inspectionToDate As DateTime, regionId As Integer, productId As Integer, checklistId As Long, inspectionType As Integer, ByRef loPercentage As LVReportPercentage, ByRef lstEntities As List(Of LVEntity)) As DataTable
            Dim values = {technicianId, inspectionFromDate, inspectionToDate, regionId, regionId, productId, checklistId, inspectionType}
            loPercentage = DataHelper.QueryFirst(Of LVReportPercentage)("SELECT count(*) AS Inspections, 100.0 * total(InspectionResult = 'A') / max(count(*), 1) AS ApprovedPercentage, 100.0 * total(InspectionResult = 'F') / max(count(*), 1) AS FailedPercentage" & Selection, values)
            lstEntities = DataHelper.Query(Of LVEntity)("SELECT v.entityId, entityName, count(*) AS Inspections, total(InspectionResult = 'A') AS Approved" & Selection & " GROUP BY v.entityId", values)
            Return DataHelper.Table("SELECT entityName, establishmentName, scheduleCode, doneDate, InspectionResult" & Selection, values)
        End Function
    End Class
End Namespace
