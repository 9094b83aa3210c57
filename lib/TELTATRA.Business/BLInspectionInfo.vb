Namespace TELTATRA.Business
    Public Class BLInspectionInfo

    End Class
End Namespace
