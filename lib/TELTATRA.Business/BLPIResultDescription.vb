Namespace TELTATRA.Business
    Public Class BLPIResultDescription

    End Class
End Namespace
