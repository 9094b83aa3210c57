Namespace PI.Entity
    Public Class DocumentNumberManagement

    End Class
End Namespace
