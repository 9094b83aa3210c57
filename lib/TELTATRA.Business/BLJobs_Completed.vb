Namespace TELTATRA.Business
    ''' A batch job's completed run (table Jobs_Completed).
    Partial Public Class BLJobs_Completed
        Property Jobs_CompletedId As Long
        Property ScheduleName As String
        Property JobStartTime As DateTime?
        Property JobEndTime As DateTime?
        Property IsDownloaded As Boolean
        Property DownloadedDate As DateTime?

        ''' <summary>
        ''' Marks the run as downloaded and stamps DownloadedDate with
        ''' BaseBusiness.GetCurrentDateTime(). An id with no row updates nothing and raises no
        ''' error.
        ''' </summary>
        Sub UpdateDownloadStatus(jobCompletedId As Integer)
            DataHelper.Execute("UPDATE Jobs_Completed SET IsDownloaded = 1, DownloadedDate = ? WHERE Jobs_CompletedId = ?", BaseBusiness.GetCurrentDateTime(), jobCompletedId)
        End Sub

        ''' <summary>
        ''' True when any row has the id. BLJobs_CompletedLog.InsertJobCompletedErrorLog calls it so
        ''' that errors are logged only against runs that exist.
        ''' </summary>
        Shared Function Exists(jobCompletedId As Long) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM Jobs_Completed WHERE Jobs_CompletedId = ?", jobCompletedId) > 0
        End Function

        ''' <summary>
        ''' InsertObjectJobsCompleted in BLJobs_Pending overwrites both of these before the row is
        ''' inserted.
        ''' </summary>
        Property JobType As Integer
        Property IsScheduled As Boolean

        ''' Runs started within the dates and times (each left empty: any) whose schedule name contains scheduletxt and the filter.
        Function GetJobSchedulePagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, scheduletxt As String, fromDate As DateTime, toDate As DateTime, pJobStartTime As DateTime, pJobEndTime As DateTime) As List(Of BLJobs_Completed)
            ' Arguments follow the order of the placeholders. A date left at its minimum comes out
            ' of date() as '0001-01-01', or '0001-01-01 00:00:00' from datetime(). For toDate and
            ' pJobEndTime, nullif turns that into NULL and ifnull into '9999-12-31', so no upper
            ' bound applies. For fromDate and pJobStartTime, the minimum already lets every row
            ' pass >=. A run with no JobEndTime is bounded by its start, and the newest runs come
            ' first.
            Return DataHelper.Page(Of BLJobs_Completed)("SELECT * FROM Jobs_Completed WHERE ScheduleName LIKE ? AND ScheduleName LIKE ? AND date(JobStartTime) >= date(?) AND date(JobStartTime) <= ifnull(nullif(date(?), '0001-01-01'), '9999-12-31') " &
                "AND datetime(JobStartTime) >= datetime(?) AND datetime(ifnull(JobEndTime, JobStartTime)) <= ifnull(nullif(datetime(?), '0001-01-01 00:00:00'), '9999-12-31')", pageIndex, pageSize, recordCount, "JobStartTime DESC",
                DataHelper.Contains(filterContition), DataHelper.Contains(scheduletxt), fromDate, toDate, pJobStartTime, pJobEndTime)
        End Function

        Function GetPagingScheduleNamePopup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLJobs_Completed)
            ' Returns each schedule name once, sorted. Only ScheduleName is filled in on the
            ' returned objects.
            Return DataHelper.Page(Of BLJobs_Completed)("SELECT DISTINCT ScheduleName FROM Jobs_Completed WHERE ScheduleName LIKE ?", pageIndex, pageSize, recordCount, "ScheduleName", DataHelper.Contains(filterCondition))
        End Function
    End Class
End Namespace
