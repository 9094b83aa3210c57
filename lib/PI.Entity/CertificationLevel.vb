Namespace PI.Entity
    Public Class CertificationLevel

    End Class
End Namespace
