Namespace PI.Entity
    Public Class UserLicenseInfo

    End Class
End Namespace
