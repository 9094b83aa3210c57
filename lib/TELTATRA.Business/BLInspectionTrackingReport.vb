Namespace TELTATRA.Business
    Public Class BLInspectionTrackingReport

    End Class
End Namespace
