Namespace TELTATRA.Business
    Public Class BLInspectionCommunicationLog

    End Class
End Namespace
