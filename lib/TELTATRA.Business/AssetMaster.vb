Namespace TELTATRA.Business
    Public Class AssetMaster

    End Class
End Namespace
