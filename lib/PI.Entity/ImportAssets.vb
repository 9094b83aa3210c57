Namespace PI.Entity
    Public Class ImportAssets

    End Class
End Namespace
