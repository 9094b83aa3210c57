Namespace TELTATRA.Business
    Public Class BPMScheduleDetails

    End Class
End Namespace
