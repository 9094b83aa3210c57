Namespace TELTATRA.Business
    Public Class BLPIObjectAttributes

    End Class
End Namespace
