Namespace TELTATRA.Business
    ''' A concluded inspection (Lifecycle 4) a batch job may communicate, and the runs that do it.
    Public Class BLJobs_Pending
        ''' <summary>
        ''' InsertObjectJobsCompleted stores this value as Jobs_Completed.JobType.
        ''' </summary>
        Enum enuJobType
            Inspection = 1
            Object_Inspection = 2
        End Enum

        ''' <summary>
        ''' These are filled from the aliases of the inner query in GetPendingInspectionsGridData.
        ''' That query also returns Lifecycle, which has no property here.
        ''' </summary>
        Property ScheduleId As Long
        Property ScheduleCode As String
        Property ScheduleDate As DateTime?
        Property EstablishmentName As String
        Property Address As String
        Property Email As String
        Property InspectionResult As String
        Property ClosedDate As DateTime?
        Property ValidityDate As DateTime?
        Property LastMailedDate As DateTime?
        Property LastPrintedDate As DateTime?
        Property PaperOrEmail As String

        ''' <summary>
        ''' Always records an inspection run, keeping the IsScheduled value the caller set on the
        ''' entity.
        ''' </summary>
        Function InsertJobsCompleted(jobsCompleted As BLJobs_Completed) As Long
            Return InsertObjectJobsCompleted(jobsCompleted, enuJobType.Inspection, jobsCompleted.IsScheduled)
        End Function

        ''' The run starts now unless its start is given.
        Function InsertObjectJobsCompleted(jobsCompleted As BLJobs_Completed, jobType As enuJobType, isScheduled As Boolean) As Long
            ' The parameters overwrite whatever the entity carried, so the caller's jobType and
            ' isScheduled win over the entity's own values.
            jobsCompleted.JobType = jobType : jobsCompleted.IsScheduled = isScheduled
            jobsCompleted.JobStartTime = BaseBusiness.GetCurrentDateTime(jobsCompleted.JobStartTime)
            ' Whatever DataHelper.Insert returns is passed back unchanged.
            Return DataHelper.Insert("Jobs_Completed", jobsCompleted)
        End Function

        ''' loJobs' start and end bound the date selectedDateType names (ClosedDate when it names none); a date filter left Nothing, an empty text and False take any value.
        Function GetPendingInspectionsGridData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, gridFilter As String, loJobs As BLJobs_Completed, selectedDateType As String, addressFilter As String, mailNotSent As Boolean, printNotPrinted As Boolean,
                                               lastMailedDateFilter As Date?, lastPrintedDateFilter As Date?, scheduleDateFilter As Date?, inspectionDateFilter As Date?, validityDateFilter As Date?, inspectionClosedDate As Date?, pPaperOrEmail As String) As List(Of BLJobs_Pending)
            ' The match on the fixed names is case-insensitive: "validitydate" gives ValidityDate.
            ' "InspectionDate", an unknown name or Nothing gives ClosedDate. Only these names
            ' reach the SQL text.
            Dim dateColumn = If({"ScheduleDate", "ValidityDate", "LastMailedDate", "LastPrintedDate"}.FirstOrDefault(Function(column) column.Equals(selectedDateType, StringComparison.OrdinalIgnoreCase)), "ClosedDate")
            ' Arguments follow the placeholders in this order: two text patterns, the two flags,
            ' six exact-date filters, the range, then the delivery kind. True in mailNotSent or
            ' printNotPrinted keeps only rows with no LastMailedDate or LastPrintedDate. An
            ' exact-date filter left Nothing makes the column compare with itself through IS. IS
            ' treats two NULLs as equal, so rows lacking that date stay, while a given date drops
            ' them. inspectionDateFilter and inspectionClosedDate both bind ClosedDate, so two
            ' different dates leave no rows. With loJobs Nothing, the range runs from '' to '9999'
            ' and keeps every row.
            Return DataHelper.Page(Of BLJobs_Pending)("SELECT * FROM (SELECT s.scheduleId AS ScheduleId, s.scheduleCode AS ScheduleCode, s.scheduleDate AS ScheduleDate, o.establishmentName AS EstablishmentName, o.address AS Address, o.email AS Email, s.InspectionResult, s.ClosedDate, " &
                "o.validityDate AS ValidityDate, s.LastMailedDate, s.LastPrintedDate, s.PaperOrEmail, s.Lifecycle FROM Schedule s JOIN Establishment o USING (establishmentId)) WHERE Lifecycle = 4 AND ifnull(ScheduleCode, '') || ' ' || ifnull(EstablishmentName, '') LIKE ? " &
                "AND ifnull(Address, '') LIKE ? AND (? = 0 OR LastMailedDate IS NULL) AND (? = 0 OR LastPrintedDate IS NULL) AND date(LastMailedDate) IS ifnull(date(?), date(LastMailedDate)) AND date(LastPrintedDate) IS ifnull(date(?), date(LastPrintedDate)) " &
                "AND date(ScheduleDate) IS ifnull(date(?), date(ScheduleDate)) AND date(ClosedDate) IS ifnull(date(?), date(ClosedDate)) AND date(ValidityDate) IS ifnull(date(?), date(ValidityDate)) AND date(ClosedDate) IS ifnull(date(?), date(ClosedDate)) " &
                "AND ifnull(date(" & dateColumn & "), '') BETWEEN ifnull(date(?), '') AND ifnull(date(?), '9999') AND ifnull(?, '') IN ('', PaperOrEmail)", pageIndex, pageSize, recordCount, "ClosedDate DESC",
                DataHelper.Contains(gridFilter), DataHelper.Contains(addressFilter), mailNotSent, printNotPrinted, lastMailedDateFilter, lastPrintedDateFilter, scheduleDateFilter, inspectionDateFilter, validityDateFilter, inspectionClosedDate,
                loJobs?.JobStartTime, loJobs?.JobEndTime, pPaperOrEmail)
        End Function
    End Class
End Namespace
