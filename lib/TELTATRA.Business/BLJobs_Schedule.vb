Namespace TELTATRA.Business
    ''' A batch job's schedule (table Jobs_Schedule); deleting one ends it (IsActive 0).
    Public Class BLJobs_Schedule
        Inherits ConfigRecord(Of BLJobs_Schedule)
        ''' <summary>
        ''' The queries here compare only the date part of StartDate and EndDate and only the time
        ''' part of StartTime.
        ''' </summary>
        Property Jobs_ScheduleId As Long
        Property ScheduleName As String
        Property StartDate As DateTime
        Property EndDate As DateTime
        Property StartTime As DateTime
        Property CommunicationType As String
        Property Frequency As String
        Property IsActive As Boolean

        ''' <summary>
        ''' This is the shared start of the active-schedule queries. Its single placeholder is the
        ''' name pattern, so that argument must come first, and later conditions are appended with
        ''' AND.
        ''' </summary>
        Private Const Active = "SELECT * FROM Jobs_Schedule WHERE IsActive = 1 AND ScheduleName LIKE ?"

        ''' With checkDuplication, a name another active schedule has is refused.
        Function SaveSchedule(entity As BLJobs_Schedule, ByRef messageKey As String, checkDuplication As Boolean) As Long
            ' IsActive is set before saving, so saving an ended schedule makes it active again.
            entity.IsActive = True
            ' When checkDuplication is False, 0 is passed to SaveRecord as the duplicate count.
            Return SaveRecord(entity, If(checkDuplication, CountOthers(entity.Jobs_ScheduleId, "IsActive = 1 AND ScheduleName = ?", entity.ScheduleName), 0), messageKey)
        End Function

        Function GetActiveJobs_Schedule() As IQueryable(Of BLJobs_Schedule)
            Dim activeSchedules As New QueryableList(Of BLJobs_Schedule)
            activeSchedules.AddRange(Rows("IsActive = 1 ORDER BY ScheduleName"))
            Return activeSchedules
        End Function

        ''' Dates and time left empty (their minimum) and an empty communication type take any value.
        Function GetActiveJobs_SchedulePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, pStartDate As Date, pEndDate As Date, pStartTime As Date, pCommunicationType As String) As List(Of BLJobs_Schedule)
            ' Arguments follow the placeholders. A start date at its minimum lets every row pass
            ' >=. An end date at its minimum becomes NULL through nullif and then '9999-12-31'. A
            ' start time with no time of day gives '00:00:00' and matches any StartTime.
            Return DataHelper.Page(Of BLJobs_Schedule)(Active & " AND date(StartDate) >= date(?) AND date(EndDate) <= ifnull(nullif(date(?), '0001-01-01'), '9999-12-31') AND time(?) IN ('00:00:00', time(StartTime)) AND ifnull(?, '') IN ('', CommunicationType)",
                                                       pageIndex, pageSize, recordCount, "ScheduleName", DataHelper.Contains(filterCondition), pStartDate, pEndDate, pStartTime, pCommunicationType)
        End Function

        Function GetSchedule_Duplication(pScheduleName As String) As Integer
            ' Uses 0 as the id, where SaveSchedule passes the entity's own id, with the same
            ' exact-name condition.
            Return CountOthers(0, "IsActive = 1 AND ScheduleName = ?", pScheduleName)
        End Function

        Function GetFilterSchedule(pScheduleName As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of BLJobs_Schedule)
            Return DataHelper.Page(Of BLJobs_Schedule)(Active, pageIndex, pageSize, recordCount, "ScheduleName", DataHelper.Contains(pScheduleName))
        End Function

        ''' The other active schedule that runs on the same dates, time and communication type; Nothing when none.
        Function GetDuplicationCriteria(scheduleDuplication As BLJobs_Schedule) As BLJobs_Schedule
            With scheduleDuplication
                ' The schedule's own id is excluded, so a new one with id 0 is checked against
                ' every active schedule. CommunicationType is compared with =, so a NULL type
                ' matches nothing. When several match, the first returned is used.
                Return Rows("IsActive = 1 AND Jobs_ScheduleId <> ? AND date(StartDate) = date(?) AND date(EndDate) = date(?) AND time(StartTime) = time(?) AND CommunicationType = ?",
                            .Jobs_ScheduleId, .StartDate, .EndDate, .StartTime, .CommunicationType).FirstOrDefault()
            End With
        End Function

        Function GetModifyScheduleDetails(scheduleId As Long) As BLJobs_Schedule
            ' An ended schedule or an unknown id gives Nothing.
            Return Rows("IsActive = 1 AND Jobs_ScheduleId = ?", scheduleId).FirstOrDefault()
        End Function

        Function DeleteSchedule(scheduleId As Long) As Long
            ' Returns the affected row count. It is 0 when the id is unknown or the schedule has
            ' already ended, so a repeated delete reports 0.
            Return DataHelper.Execute("UPDATE Jobs_Schedule SET IsActive = 0 WHERE IsActive = 1 AND Jobs_ScheduleId = ?", scheduleId)
        End Function
    End Class
End Namespace
