Namespace PI.Entity
    Public Class ProfileDetails

    End Class
End Namespace
