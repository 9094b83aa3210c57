Namespace TaskManager
    Public Class ProjectTaskDetails

    End Class
End Namespace
