Namespace PI.Entity
    Public Class ListsFilterDetails

    End Class
End Namespace
