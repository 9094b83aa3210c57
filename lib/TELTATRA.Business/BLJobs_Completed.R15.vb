Namespace TELTATRA.Business
    ''' A batch job's completed run (table Jobs_Completed).
    Partial Public Class BLJobs_Completed
        Property Jobs_CompletedId As Long
        Property ScheduleName As String
        Property JobStartTime As DateTime?
        Property JobEndTime As DateTime?
        Property IsDownloaded As Boolean
        Property DownloadedDate As DateTime?

        Sub UpdateDownloadStatus(jobCompletedId As Integer)
            DataHelper.Execute("UPDATE Jobs_Completed SET IsDownloaded = 1, DownloadedDate = ? WHERE Jobs_CompletedId = ?", BaseBusiness.GetCurrentDateTime(), jobCompletedId)
        End Sub

        Shared Function Exists(jobCompletedId As Long) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM Jobs_Completed WHERE Jobs_CompletedId = ?", jobCompletedId) > 0
        End Function
    End Class
End Namespace
