Namespace TELTATRA.Business
    Public Class EnterpriseSettings

    End Class
End Namespace
