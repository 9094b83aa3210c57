Namespace TELTATRA.Business
    ''' A break in an inspection, as its inspector's (table ActivityTracker); LookupId is its reason.
    Public Class BLActivityTracker
        Property ActivityTrackerId As Long
        Property ScheduleId As Long
        Property UserId As Long
        Property ActivityDate As Date?
        Property BreakTime As String
        Property BreakDescription As String
        Property LookupId As Long

        ''' The user's entries from startDate's day on, of the inspection (0: of all).
        Function GetActivityTrackerList(userId As Integer, startDate As Date, scheduleId As Integer) As List(Of BLActivityTracker)
            Return DataHelper.Query(Of BLActivityTracker)("SELECT * FROM ActivityTracker WHERE UserId = ? AND date(ActivityDate) >= date(?) AND ? IN (0, ScheduleId) ORDER BY ActivityDate", userId, startDate, scheduleId)
        End Function

        ''' Adds the break to the inspection (none where it is unknown); returns the inspection's entries.
        Function UpdateActivityTrackerBreakTime(scheduleId As Integer, breakTime As String, breakDescription As String, lookupId As Long) As List(Of BLActivityTracker)
            DataHelper.Execute("INSERT INTO ActivityTracker (ScheduleId, UserId, ActivityDate, BreakTime, BreakDescription, LookupId) SELECT scheduleId, inspectorId, ?, ?, ?, ? FROM Schedule WHERE scheduleId = ?",
                               BaseBusiness.GetCurrentDateTime(), breakTime, breakDescription, lookupId, scheduleId)
            Return DataHelper.Query(Of BLActivityTracker)("SELECT * FROM ActivityTracker WHERE ScheduleId = ? ORDER BY ActivityDate", scheduleId)
        End Function
    End Class
End Namespace
