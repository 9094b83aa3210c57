Namespace TELTATRA.Business
    Public Class BLJobs_Pending

    End Class
End Namespace
