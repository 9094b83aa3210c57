Namespace PI.Entity
    Public Class TransparencyData

    End Class
End Namespace
