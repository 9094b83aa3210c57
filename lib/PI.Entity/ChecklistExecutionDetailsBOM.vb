Namespace PI.Entity
    Public Class ChecklistExecutionDetailsBOM

    End Class
End Namespace
