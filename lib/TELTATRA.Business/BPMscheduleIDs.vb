Namespace TELTATRA.Business
    Public Class BPMscheduleIDs

    End Class
End Namespace
