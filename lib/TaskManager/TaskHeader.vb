Namespace TaskManager
    Public Class TaskHeader

    End Class
End Namespace
