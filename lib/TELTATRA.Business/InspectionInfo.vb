Namespace TELTATRA.Business
    Public Class InspectionInfo

    End Class
End Namespace
