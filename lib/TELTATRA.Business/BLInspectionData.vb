Namespace TELTATRA.Business
    Public Class BLInspectionData

    End Class
End Namespace
