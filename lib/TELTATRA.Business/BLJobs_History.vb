Namespace TELTATRA.Business
    ''' An inspection a completed batch job communicated, with its dates (InspectionCommunication joined to the job and the inspection).
    Public Class BLJobs_History
        ''' <summary>
        ''' These properties carry the column aliases that the History query selects.
        ''' </summary>
        Property JobCompletedId As Long
        Property ScheduleName As String
        Property ScheduleId As Long
        Property ScheduleCode As String
        Property EstablishmentId As Long
        Property EstablishmentName As String
        Property ScheduleDate As DateTime?
        Property InspectionDate As DateTime?
        Property ValidityDate As DateTime?
        Property CommunicationDate As DateTime?
        Property MailTo As String

        ''' Each date given (not its minimum) keeps the rows of that day.
        Private Const History = "SELECT * FROM (SELECT c.JobCompletedId, j.ScheduleName, c.ScheduleId, s.scheduleCode AS ScheduleCode, s.establishmentId AS EstablishmentId, o.establishmentName AS EstablishmentName, " &
            "s.scheduleDate AS ScheduleDate, s.ClosedDate AS InspectionDate, o.validityDate AS ValidityDate, c.CommunicationDate, c.MailTo FROM InspectionCommunication c JOIN Jobs_Completed j ON j.Jobs_CompletedId = c.JobCompletedId " &
            "JOIN Schedule s ON s.scheduleId = c.ScheduleId LEFT JOIN Establishment o ON o.establishmentId = s.establishmentId) WHERE ? IN (0, JobCompletedId) AND date(?) IN ('0001-01-01', date(InspectionDate)) " &
            "AND date(?) IN ('0001-01-01', date(CommunicationDate)) AND date(?) IN ('0001-01-01', date(ScheduleDate)) AND date(?) IN ('0001-01-01', date(ValidityDate))"

        ''' sDate picks the date fromdate and toDate bound: 1 schedule, 2 inspection, 3 validity, else communication.
        Function GetJobHistoryMasterPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, jobCompletedId As Integer, sDate As Integer, fromdate As DateTime, toDate As DateTime,
                                               pInspectionDate As DateTime, pCommunicationDate As DateTime, schduleDate As DateTime, pValidityDate As DateTime) As List(Of BLJobs_History)
            ' sDate values 1 to 3 index the array. For example, 2 gives index 1, which is
            ' "InspectionDate", while 0, 4 or any other value gives "CommunicationDate". Only
            ' these fixed names are put into the SQL text.
            Dim dateColumn = If(sDate >= 1 AndAlso sDate <= 3, {"ScheduleDate", "InspectionDate", "ValidityDate"}(sDate - 1), "CommunicationDate")
            ' The first five arguments fill History's placeholders in order: job, inspection,
            ' communication, schedule and validity date. The text filter and then the range
            ' follow. Null parts of the searched text become '', so one missing name does not void
            ' the match. A row lacking the chosen date compares as ''. With fromdate at its
            ' minimum the lower bound is also '' and the row stays, but a real fromdate drops it.
            ' A toDate at its minimum becomes '9999', which leaves no upper bound.
            Return DataHelper.Page(Of BLJobs_History)(History & " AND ifnull(ScheduleCode, '') || ' ' || ifnull(EstablishmentName, '') || ' ' || ifnull(ScheduleName, '') LIKE ? AND ifnull(date(" & dateColumn & "), '') BETWEEN ifnull(nullif(date(?), '0001-01-01'), '') AND ifnull(nullif(date(?), '0001-01-01'), '9999')",
                pageIndex, pageSize, recordCount, "CommunicationDate DESC", jobCompletedId, pInspectionDate, pCommunicationDate, schduleDate, pValidityDate, DataHelper.Contains(filterContition), fromdate, toDate)
        End Function

        ''' The job's communications, of the inspection and object given (Nothing: any).
        Function GetJobHistorySubPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, jobCompletedId As Integer, agendamentId As Long?, establishmentID As Long?,
                                            pInspectionDate As DateTime, pCommunicationDate As DateTime, schduleDate As DateTime, pValidityDate As DateTime) As List(Of BLJobs_History)
            ' There is no text or range filter here, and the two ids follow History's five
            ' arguments. Nothing for an id makes ifnull compare the column with itself, so that
            ' condition holds for any row where the column has a value.
            Return DataHelper.Page(Of BLJobs_History)(History & " AND ifnull(?, ScheduleId) = ScheduleId AND ifnull(?, EstablishmentId) = EstablishmentId",
                pageIndex, pageSize, recordCount, "CommunicationDate DESC", jobCompletedId, pInspectionDate, pCommunicationDate, schduleDate, pValidityDate, agendamentId, establishmentID)
        End Function
    End Class
End Namespace
