Namespace TELTATRA.Business
    Public Class BLPassCutoffConfigurationDetails

    End Class
End Namespace
