Namespace TELTATRA.Business
    Partial Public Class BLInspectionPendingList
        Property ScheduleId As Long
        Property ScheduleCode As String
        Property ScheduleDate As Date?
        Property Status As String
        Property InspectionResult As String
        Property EstablishmentId As Long
        Property EstablishmentName As String

        ''' The technician's inspections not completed nor cancelled, dated in the period, whose code or object contains the search, of the result (empty: any), product and request type (0: any).
        Function GetInspectionPendingList(technicianId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, inspectionFromDate As Date, inspectionToDate As Date, searchString As String, result As String, productId As Integer, requestTypeId As Integer) As List(Of BLInspectionPendingList)
            Return DataHelper.Page(Of BLInspectionPendingList)("SELECT s.*, establishmentName FROM Schedule s LEFT JOIN Establishment USING (establishmentId) WHERE inspectorId = ? AND ifnull(status, '') NOT IN ('Completed', 'Cancelled') AND date(scheduleDate) BETWEEN date(?) AND date(?) " &
                "AND ifnull(scheduleCode, '') || ' ' || ifnull(establishmentName, '') LIKE ? AND ifnull(?, '') IN ('', InspectionResult) AND ? IN (0, productId) AND ? IN (0, requestTypeId)", pageIndex, pageSize, recordCount, "scheduleDate",
                technicianId, inspectionFromDate, inspectionToDate, DataHelper.Contains(searchString), result, productId, requestTypeId)
        End Function
    End Class
End Namespace
