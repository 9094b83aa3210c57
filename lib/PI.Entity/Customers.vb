Namespace PI.Entity
    Public Class Customers

    End Class
End Namespace
