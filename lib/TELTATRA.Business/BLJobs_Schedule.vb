Namespace TELTATRA.Business
    Public Class BLJobs_Schedule

    End Class
End Namespace
