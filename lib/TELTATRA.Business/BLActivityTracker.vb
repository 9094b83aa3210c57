Namespace TELTATRA.Business
    Public Class BLActivityTracker

    End Class
End Namespace
