Namespace PI.Entity
    Public Class TaskWorkFlowDetailsAttributesStatus

    End Class
End Namespace
