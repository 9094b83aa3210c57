Namespace PI.Entity
    Public Class InternalTableAttributes

    End Class
End Namespace
