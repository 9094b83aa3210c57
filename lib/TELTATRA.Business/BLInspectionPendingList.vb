Namespace TELTATRA.Business
    ''' <summary>
    ''' Finds open inspections, per technician or due soon, and mails their technicians;
    ''' GetInspectionPendingList fills the properties below.
    ''' </summary>
    Public Class BLInspectionPendingList
        ''' Mails the technician of each inspection listed that is still open (sent if IsEmail, else kept); returns how many.
        Function SendNotificationToPendingInspection(template As Integer, inspections As List(Of BLCertificateGeneration), IsEmail As Boolean, ByRef errorCode As String, client As Integer, language As Integer) As String
            ' One placeholder per listed inspection keeps the ids as bound parameters. Inspections
            ' whose technician has no Email are skipped, and the subject falls back to the
            ' scheduleId when the code is null.
            Dim mails = DataHelper.Query(Of BLInspectionMails)("SELECT scheduleId AS AgendamentorId, Email AS MailTo, 'Pending inspection ' || ifnull(scheduleCode, scheduleId) AS Subject, 'The inspection of ' || scheduleDate || ' is pending.' AS Body " &
                "FROM Schedule JOIN Users ON UserId = inspectorId WHERE Email IS NOT NULL AND ifnull(status, '') NOT IN ('Completed', 'Cancelled') AND scheduleId IN (" & String.Join(", ", inspections.Select(Function(x) "?")) & ")", inspections.Select(Function(x) CObj(x.ScheduleId)).ToArray())
            ' Each mail is saved, and sent or not according to IsEmail; Send's result is dropped,
            ' so a failed save is still counted below.
            mails.ForEach(Function(x) BLInspectionMails.Send(x, IsEmail))
            errorCode = If(mails.Count = 0, "NoPendingInspection", "")
            ' Returns the count of mails built, as text, and 0 when none matched.
            Return mails.Count
        End Function

        ''' <summary>
        ''' Filled from Schedule's columns and the object's name by GetInspectionPendingList.
        ''' </summary>
        Property ScheduleId As Long
        Property ScheduleCode As String
        Property ScheduleDate As Date?
        Property Status As String
        Property InspectionResult As String
        Property EstablishmentId As Long
        Property EstablishmentName As String

        ''' The technician's inspections not completed nor cancelled, dated in the period, whose code or object contains the search, of the result (empty: any), product and request type (0: any).
        Function GetInspectionPendingList(technicianId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, inspectionFromDate As Date, inspectionToDate As Date, searchString As String, result As String, productId As Integer, requestTypeId As Integer) As List(Of BLInspectionPendingList)
            ' The search runs over the code and the object name joined by a space, so it can hit
            ' either one; a missing object leaves its name empty and keeps the row. Rows are
            ' ordered by scheduleDate.
            Return DataHelper.Page(Of BLInspectionPendingList)("SELECT s.*, establishmentName FROM Schedule s LEFT JOIN Establishment USING (establishmentId) WHERE inspectorId = ? AND ifnull(status, '') NOT IN ('Completed', 'Cancelled') AND date(scheduleDate) BETWEEN date(?) AND date(?) " &
                "AND ifnull(scheduleCode, '') || ' ' || ifnull(establishmentName, '') LIKE ? AND ifnull(?, '') IN ('', InspectionResult) AND ? IN (0, productId) AND ? IN (0, requestTypeId)", pageIndex, pageSize, recordCount, "scheduleDate",
                technicianId, inspectionFromDate, inspectionToDate, DataHelper.Contains(searchString), result, productId, requestTypeId)
        End Function

        ''' Open inspections of the period due within the days from today; isNotified: those whose technician was mailed of them, else the others.
        Function GetInspectionPendingListWithDueDate(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, inspectionFromDate As Date, inspectionToDate As Date, isNotified As Boolean, result As String, days As Integer, productId As Integer, delegationAddressId As Integer) As List(Of BLCertificateGeneration)
            ' The filter binds to the first placeholder, which lies in BLProjectsList.Listing. The
            ' period ends at the earlier of inspectionToDate and now plus days: with days 7 and a
            ' toDate a month on, it stops a week from now. EXISTS yields 1 or 0, which is compared
            ' with isNotified, and OfBranch takes delegationAddressId twice.
            Return DataHelper.Page(Of BLCertificateGeneration)(BLProjectsList.Listing & "ifnull(status, '') NOT IN ('Completed', 'Cancelled') AND date(scheduleDate) BETWEEN date(?) AND min(date(?), date(?, ? || ' days')) AND EXISTS (SELECT 1 FROM InspectionMails WHERE AgendamentorId = scheduleId) = ? " &
                "AND ifnull(?, '') IN ('', InspectionResult) AND ? IN (0, productId) AND " & BLScheduleStatistics.OfBranch, pageIndex, pageSize, recordCount, "scheduleDate",
                DataHelper.Contains(filterContition), inspectionFromDate, inspectionToDate, BaseBusiness.GetCurrentDateTime(), days, isNotified, result, productId, delegationAddressId, delegationAddressId)
        End Function
    End Class
End Namespace
