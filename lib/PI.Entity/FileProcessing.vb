Namespace PI.Entity
    Public Class FileProcessing

    End Class
End Namespace
