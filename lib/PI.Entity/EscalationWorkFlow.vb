Namespace PI.Entity
    Public Class EscalationWorkFlow

    End Class
End Namespace
