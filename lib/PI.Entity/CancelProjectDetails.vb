Namespace PI.Entity
    Public Class CancelProjectDetails

    End Class
End Namespace
