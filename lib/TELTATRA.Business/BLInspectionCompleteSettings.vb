Namespace TELTATRA.Business
    Public Class BLInspectionCompleteSettings

    End Class
End Namespace
