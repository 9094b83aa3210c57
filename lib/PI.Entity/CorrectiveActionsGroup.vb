Namespace PI.Entity
    Public Class CorrectiveActionsGroup

    End Class
End Namespace
