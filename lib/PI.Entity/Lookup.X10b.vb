Namespace PI.Entity
    Partial Public Class Lookup
        Property IsActive As Integer
    End Class
End Namespace
