Namespace PI.Entity
    Public Class ChecklistConfiguration

    End Class
End Namespace
