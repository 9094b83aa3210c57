Namespace PI.Entity
    Public Class ProjectObjects

    End Class
End Namespace
