Namespace TELTATRA.Business
    ''' An object's inspection, as its history lists it.
    Public Class BLObjectInspectionHistory
        Property ScheduleId As Long
        Property ScheduleCode As String
        Property EstablishmentId As Long
        Property InspectionDate As Date?
        Property InspectionTime As Date?
        Property ReportDate As Date?
        Property CertificateDate As Date?
        Property ValidityDate As Date?
        Property CreatedDate As Date?
        Property DateLastReminder As Date?
        Property ToRemindDate As Date?
        Property InspectionStatus As String
        Property InspectionResult As String

        ''' <summary>
        ''' Names each Schedule and Establishment column as its property, so the outer filters and
        ''' sort can use those names; its single placeholder is the establishment id.
        ''' </summary>
        Private Const History = "SELECT s.scheduleId AS ScheduleId, s.scheduleCode AS ScheduleCode, s.establishmentId AS EstablishmentId, s.scheduleDate AS InspectionDate, s.startTime AS InspectionTime, s.ApprovedDate AS ReportDate, " &
            "s.LastPrintedDate AS CertificateDate, o.validityDate AS ValidityDate, s.InvoiceDate AS CreatedDate, s.LastMailedDate AS DateLastReminder, o.nextDate AS ToRemindDate, s.status AS InspectionStatus, s.InspectionResult " &
            "FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE s.establishmentId = ?"

        ''' Each date given (not MinValue) picks the rows of that day (InspectionTime: of that time); status and result: contains.
        Function GetObjectInspectionHistoryPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, InspectionDate As Date, InspectionTime As Date, ReportDate As Date, CertificateDate As Date, ValidityDate As Date, CreatedDate As Date, DateLastReminder As Date, ToRemindDate As Date, InspectionStatus As String, InspectionResult As String, establishmentid As Long) As List(Of BLObjectInspectionHistory)
            ' Each entry becomes "(? IS NULL OR x = f(?))" with f the text before "(", so
            ' "time(InspectionTime)" compares times and the others compare days.
            Dim columns = {"date(InspectionDate)", "time(InspectionTime)", "date(ReportDate)", "date(CertificateDate)", "date(ValidityDate)", "date(CreatedDate)", "date(DateLastReminder)", "date(ToRemindDate)"}
            ' Date.MinValue turns into Nothing, sent as NULL so that filter is skipped; the order
            ' must match columns.
            Dim dates = {InspectionDate, InspectionTime, ReportDate, CertificateDate, ValidityDate, CreatedDate, DateLastReminder, ToRemindDate}.Select(Function(value) If(value = Date.MinValue, Nothing, CObj(value)))
            ' Parameters go in SQL order: establishment, status, result, then each date twice for
            ' its two placeholders; with only ReportDate set, the third pair is (d, d) and the
            ' others are (NULL, NULL).
            Dim values = {CObj(establishmentid), DataHelper.Contains(InspectionStatus), DataHelper.Contains(InspectionResult)}.Concat(dates.SelectMany(Function(value) {value, value}))
            ' The subquery lets the filters use the property names; null status and result are
            ' matched as empty text, and the newest inspection comes first.
            Return DataHelper.Page(Of BLObjectInspectionHistory)("SELECT * FROM (" & History & ") WHERE IFNULL(InspectionStatus, '') LIKE ? AND IFNULL(InspectionResult, '') LIKE ? AND " & String.Join(" AND ", columns.Select(Function(column) "(? IS NULL OR " & column & " = " & column.Split("("c)(0) & "(?))")) & " ORDER BY InspectionDate DESC",
                                                                 pageIndex, pageSize, recordCount, Nothing, values.ToArray())
        End Function
    End Class
End Namespace
