Namespace PI.Entity
    Public Class ObjectLookup

    End Class
End Namespace
