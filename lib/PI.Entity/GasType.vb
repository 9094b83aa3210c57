Namespace PI.Entity
    Public Class GasType

    End Class
End Namespace
