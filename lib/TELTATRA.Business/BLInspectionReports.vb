Namespace TELTATRA.Business
    Public Class BLInspectionReports

    End Class
End Namespace
