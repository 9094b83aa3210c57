Namespace TELTATRA.Business
    ''' An inspection's new technician, date and status (0, Nothing, "": unchanged).
    Public Class BLMassUpdate
        Property scheduleId As Long
        Property inspectorId As Long
        Property scheduleDate As Date?
        Property status As String

        ''' productId, type (request type): "" for all.
        Function GetInspectionListPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, productId As String, startDate As Date, endDate As Date, type As String, searchText As String) As List(Of BLProjectsList)
            ' A productId of "", "0" or Nothing matches every product, otherwise its text must
            ' equal the product id; dates are compared by day, both ends inclusive, and the search
            ' text is matched against the schedule code joined to the establishment name.
            Return DataHelper.Page(Of BLProjectsList)("SELECT v.*, establishmentName FROM ScheduleView v LEFT JOIN Establishment USING (establishmentId) WHERE ifnull(?, '') IN ('', '0', v.productId || '') AND date(scheduleDate) BETWEEN date(?) AND date(?) " &
                "AND ifnull(?, '') IN ('', inspectionType) AND scheduleCode || ifnull(establishmentName, '') LIKE ? ORDER BY scheduleDate", pageIndex, pageSize, recordCount, Nothing, productId, startDate, endDate, type, DataHelper.Contains(searchText))
        End Function

        ''' Completed inspections stay.
        Function InspectionMassUpdate(lstInspectionData As List(Of BLMassUpdate)) As Boolean
            ' Sums the rows each UPDATE changed and returns True only when that equals the list
            ' size: three items with one completed give 2 and False, yet the other two stay
            ' changed; an empty list gives True. A null status still counts as not completed.
            Return lstInspectionData.Sum(Function(inspection) DataHelper.Execute("UPDATE Schedule SET inspectorId = coalesce(nullif(?, 0), inspectorId), scheduleDate = coalesce(?, scheduleDate), status = coalesce(nullif(?, ''), status) " &
                "WHERE scheduleId = ? AND status IS NOT 'Completed'", inspection.inspectorId, inspection.scheduleDate, inspection.status, inspection.scheduleId)) = lstInspectionData.Count
        End Function
    End Class

    ''' <summary>
    ''' The update fields plus the code, establishment and technician that the page query reads.
    ''' </summary>
    Public Class BLProjectsList
        Inherits BLMassUpdate
        Public Enum InspectionStatus
            All = 0
            Reopened = 2
            Closed = 3
        End Enum

        Property scheduleCode As String
        Property establishmentName As String
        Property technician As String
    End Class
End Namespace
