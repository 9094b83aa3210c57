Namespace TELTATRA.Business
    Public Class BLGroupInspectionResult

    End Class
End Namespace
