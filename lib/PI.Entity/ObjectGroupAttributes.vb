Namespace PI.Entity
    Public Class ObjectGroupAttributes

    End Class
End Namespace
