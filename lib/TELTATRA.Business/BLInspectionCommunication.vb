Namespace TELTATRA.Business
    Public Class BLInspectionCommunication

    End Class
End Namespace
