Namespace PI.Entity
    Public Class Documents

    End Class
End Namespace
