Namespace PI.Entity
    Public Class ChangeLog

    End Class
End Namespace
