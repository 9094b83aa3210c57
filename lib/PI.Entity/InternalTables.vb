Namespace PI.Entity
    Public Class InternalTables

    End Class
End Namespace
