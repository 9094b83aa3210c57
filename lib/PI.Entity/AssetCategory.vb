Namespace PI.Entity
    Public Class AssetCategory

    End Class
End Namespace
