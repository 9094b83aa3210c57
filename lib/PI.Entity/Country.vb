Namespace PI.Entity
    Public Class Country

    End Class
End Namespace
