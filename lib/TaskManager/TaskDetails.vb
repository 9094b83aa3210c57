Namespace TaskManager
    Public Class TaskDetails

    End Class
End Namespace
