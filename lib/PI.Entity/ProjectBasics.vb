Namespace PI.Entity
    Public Class ProjectBasics

    End Class
End Namespace
