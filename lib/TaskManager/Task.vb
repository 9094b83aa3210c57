Namespace TaskManager
    Public Class Task

    End Class
End Namespace
