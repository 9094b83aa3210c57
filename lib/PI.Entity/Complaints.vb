Namespace PI.Entity
    Public Class Complaints

    End Class
End Namespace
