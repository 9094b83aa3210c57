Namespace PI.Entity
    Public Class LookUpValues

    End Class
End Namespace
