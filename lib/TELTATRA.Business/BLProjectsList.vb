Namespace TELTATRA.Business
    Partial Public Class BLProjectsList
        Property entityName As String
        Property address As String
        Property InspectionResult As String

        ''' <summary>
        ''' The shared WHERE starts with the code-or-name filter, so the first value after the
        ''' paging arguments must be that Contains text. The constant ends with AND, ready for each
        ''' caller's own conditions.
        ''' </summary>
        Friend Const Listing = "SELECT v.*, o.establishmentName, o.address, entityName FROM ScheduleView v LEFT JOIN Establishment o USING (establishmentId) LEFT JOIN Entity e ON e.entityId = v.entityId WHERE ifnull(scheduleCode, '') || ifnull(o.establishmentName, '') LIKE ? AND "

        ''' Ids 0 and empty texts take any; dated by schedule where isScheduleFilter, else by when done; cancelled and completed ones where asked; dateValue, timeFilter and pClosedDate begin those dates.
        Shared Function GetProjectScheduleList(technicianId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, inspectionFromDate As Date, inspectionToDate As Date, statusField As Integer, dateValue As String, pProjectId As Integer,
                                               showCancelMailContent As Boolean, includeClosedInspection As Boolean, filterResult As String, txtRefrencia As String, productId As Integer, timeFilter As String, requerentNameFilter As String, addressFilter As String,
                                               delegationAddressId As Integer, pEntityId As Integer, establishmentId As Integer, commonFilter As String, isScheduleFilter As Boolean, pClosedDate As String) As List(Of BLProjectsList)
            ' isScheduleFilter picks scheduleDate or doneDate, and date() compares whole days,
            ' both ends included. True flags let cancelled or completed inspections through. The
            ' schedule date, start time and closed date are joined with "|" and matched against
            ' dateValue, timeFilter and pClosedDate, each followed by %, so each only prefixes its
            ' own field; If() turns Nothing into empty text. pProjectId and pEntityId both test
            ' v.entityId. The last two values fill BLScheduleStatistics.OfBranch.
            Return DataHelper.Page(Of BLProjectsList)(Listing & "? IN (0, inspectorId) AND date(CASE WHEN ? THEN scheduleDate ELSE doneDate END) BETWEEN date(?) AND date(?) AND ? IN (0, StatusID) AND ? IN (0, v.entityId) AND ? IN (0, v.entityId) AND ? IN (0, establishmentId) " &
                "AND (? OR status IS NOT 'Cancelled') AND (? OR status IS NOT 'Completed') AND ifnull(?, '') IN ('', InspectionResult) AND ifnull(scheduleCode, '') LIKE ? AND ? IN (0, productId) AND ifnull(entityName, '') LIKE ? AND ifnull(o.address, '') LIKE ? " &
                "AND ifnull(scheduleDate, '') || '|' || ifnull(time(startTime), '') || '|' || ifnull(v.ClosedDate, '') LIKE ? || '%|' || ? || '%|' || ? || '%' AND ifnull(entityName, '') || ifnull(o.address, '') || ifnull(technician, '') || ifnull(scheduleCode, '') LIKE ? AND " & BLScheduleStatistics.OfBranch,
                pageIndex, pageSize, recordCount, "scheduleDate", DataHelper.Contains(filterContition), technicianId, isScheduleFilter, inspectionFromDate, inspectionToDate, statusField, pProjectId, pEntityId, establishmentId, showCancelMailContent, includeClosedInspection, filterResult,
                DataHelper.Contains(txtRefrencia), productId, DataHelper.Contains(requerentNameFilter), DataHelper.Contains(addressFilter), If(dateValue, ""), If(timeFilter, ""), If(pClosedDate, ""), DataHelper.Contains(commonFilter), delegationAddressId, delegationAddressId)
        End Function

        ''' Completed (Closed) and reopened inspections done in the period; All takes both.
        Shared Function GetProjectClosedList(technicianId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, inspectionFromDate As Date, inspectionToDate As Date, inspectionStatus As InspectionStatus,
                                             txtRefrencia As String, txtAddressFilter As String, txtRequernte As String, delegationAddressId As Integer, productId As Integer) As List(Of BLProjectsList)
            ' Reopened maps to 2 and Completed to 3, and both are compared with the
            ' inspectionStatus value, where 0 takes both. For example, 2 keeps only reopened
            ' inspections. Newest done dates come first, and the last two values fill OfBranch.
            Return DataHelper.Page(Of BLProjectsList)(Listing & "? IN (0, inspectorId) AND date(doneDate) BETWEEN date(?) AND date(?) AND status IN ('Completed', 'Reopened') AND ? IN (0, CASE status WHEN 'Reopened' THEN 2 ELSE 3 END) AND ifnull(scheduleCode, '') LIKE ? " &
                "AND ifnull(o.address, '') LIKE ? AND ifnull(entityName, '') LIKE ? AND ? IN (0, productId) AND " & BLScheduleStatistics.OfBranch, pageIndex, pageSize, recordCount, "doneDate DESC", DataHelper.Contains(filterContition), technicianId, inspectionFromDate, inspectionToDate,
                inspectionStatus, DataHelper.Contains(txtRefrencia), DataHelper.Contains(txtAddressFilter), DataHelper.Contains(txtRequernte), productId, delegationAddressId, delegationAddressId)
        End Function
    End Class
End Namespace
