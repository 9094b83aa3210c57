Namespace PI.Entity
    Public Class ImmediateSupervisors

    End Class
End Namespace
