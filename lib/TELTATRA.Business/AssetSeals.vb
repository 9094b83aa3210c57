Namespace TELTATRA.Business
    Public Class AssetSeals

    End Class
End Namespace
