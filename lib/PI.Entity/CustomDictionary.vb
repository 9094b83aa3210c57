Namespace PI.Entity
    Public Class CustomDictionary

    End Class
End Namespace
