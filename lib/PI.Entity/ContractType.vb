Namespace PI.Entity
    Public Class ContractType

    End Class
End Namespace
