Namespace TELTATRA.Business
    Public Class InspectionInformation

    End Class
End Namespace
