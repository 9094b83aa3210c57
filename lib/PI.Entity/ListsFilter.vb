Namespace PI.Entity
    Public Class ListsFilter

    End Class
End Namespace
