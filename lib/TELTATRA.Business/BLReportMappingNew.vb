Namespace TELTATRA.Business
    Public Class BLReportMappingNew

    End Class
End Namespace
