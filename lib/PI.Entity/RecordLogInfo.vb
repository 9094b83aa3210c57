Namespace PI.Entity
    Public Class RecordLogInfo

    End Class
End Namespace
