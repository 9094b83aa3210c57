Namespace PI.Entity
    Public Class EnterpriseSetting

    End Class
End Namespace
