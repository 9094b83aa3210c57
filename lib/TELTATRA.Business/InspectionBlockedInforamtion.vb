Namespace TELTATRA.Business
    Public Class InspectionBlockedInforamtion

    End Class
End Namespace
