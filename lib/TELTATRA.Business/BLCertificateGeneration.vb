Namespace TELTATRA.Business
    Public Class BLCertificateGeneration
        Property ScheduleId As Long
    End Class
End Namespace
