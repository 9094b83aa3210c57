Namespace PI.Entity
    Public Class Attribute

    End Class
End Namespace
