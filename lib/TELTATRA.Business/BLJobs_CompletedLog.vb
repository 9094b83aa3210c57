Namespace TELTATRA.Business
    Public Class BLJobs_CompletedLog

    End Class
End Namespace
