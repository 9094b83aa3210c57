Namespace PI.Entity
    Public Class HomologAverageData

    End Class
End Namespace
