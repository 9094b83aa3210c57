Namespace TELTATRA.Business
    Public Class AssetExecutionInfo

    End Class
End Namespace
