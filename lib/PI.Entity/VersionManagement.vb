Namespace PI.Entity
    Public Class VersionManagement

    End Class
End Namespace
