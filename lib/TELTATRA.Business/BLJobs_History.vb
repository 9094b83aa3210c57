Namespace TELTATRA.Business
    Public Class BLJobs_History

    End Class
End Namespace
