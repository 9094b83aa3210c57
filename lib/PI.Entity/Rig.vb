Namespace PI.Entity
    Public Class Rig

    End Class
End Namespace
