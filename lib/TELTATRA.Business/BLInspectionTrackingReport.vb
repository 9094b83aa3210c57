Namespace TELTATRA.Business
    ''' What a technician's device logged of an inspection, when and where.
    Public Class BLInspectionTrackingReport
        ''' <summary>
        ''' UserId joins Users for UserName; a log of an unknown user keeps its row, with UserName
        ''' Nothing.
        ''' </summary>
        Property UserId As Long
        Property UserName As String
        Property InspectionCode As String
        Property LogText As String
        ''' <summary>
        ''' The coordinates are held as text, not as numbers.
        ''' </summary>
        Property Longitude As String
        Property Lattitude As String
        Property TrackedDate As Date?

        ''' employeeId 0: anyone's; loggedDate (not empty): that day's only.
        Private Const Listing = "SELECT t.*, UserName FROM DeviceTracking t LEFT JOIN Users USING (UserId) WHERE ifnull(InspectionCode, '') || ifnull(LogText, '') LIKE ? AND date(TrackedDate) BETWEEN date(?) AND date(?) AND ? IN (0, t.UserId) AND date(TrackedDate) IS date(ifnull(nullif(?, ''), TrackedDate))"

        Function GetInspectionTrackingList(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, inspectionFromDate As Date, inspectionToDate As Date, employeeId As Long, loggedDate As String) As List(Of BLInspectionTrackingReport)
            ' The search runs over the code and the log text together; rows come ordered by
            ' TrackedDate, and the parameters follow Listing's placeholders in order.
            Return DataHelper.Page(Of BLInspectionTrackingReport)(Listing, pageIndex, pageSize, recordCount, "TrackedDate", DataHelper.Contains(filterContition), inspectionFromDate, inspectionToDate, employeeId, loggedDate)
        End Function

        Function GetExcelDataInspectionTracking(filterContition As String, inspectionFromDate As Date, inspectionToDate As Date, employeeId As Long, loggedDate As String) As List(Of BLInspectionTrackingReport)
            ' Page 1 with Integer.MaxValue rows returns every match in one list for the export;
            ' the literal recordCount drops the count.
            Return GetInspectionTrackingList(1, Integer.MaxValue, 0, filterContition, inspectionFromDate, inspectionToDate, employeeId, loggedDate)
        End Function
    End Class
End Namespace
