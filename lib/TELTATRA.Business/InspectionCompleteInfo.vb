Namespace TELTATRA.Business
    Public Class InspectionCompleteInfo

    End Class
End Namespace
