Namespace PI.Entity
    Public Class AttributeList

    End Class
End Namespace
