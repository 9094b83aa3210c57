Namespace PI.Entity
    Public Class CorrectiveActions

    End Class
End Namespace
