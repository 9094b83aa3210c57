Namespace TELTATRA.Business
    Public Class InspectionDetails

    End Class
End Namespace
