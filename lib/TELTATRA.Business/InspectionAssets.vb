Namespace TELTATRA.Business
    Public Class InspectionAssets

    End Class
End Namespace
