Namespace TELTATRA.Business
    Public Class BLConfigurationParameters

    End Class
End Namespace
