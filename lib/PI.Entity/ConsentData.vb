Namespace PI.Entity
    Public Class ConsentData

    End Class
End Namespace
