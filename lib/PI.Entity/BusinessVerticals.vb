Namespace PI.Entity
    Public Class BusinessVerticals

    End Class
End Namespace
