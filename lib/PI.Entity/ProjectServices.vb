Namespace PI.Entity
    Public Class ProjectServices

    End Class
End Namespace
