Namespace TELTATRA.Business
    Public Class RiskFactorCustomTable

    End Class
End Namespace
