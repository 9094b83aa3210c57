Namespace PI.Entity
    Public Class DocumentPresent

    End Class
End Namespace
