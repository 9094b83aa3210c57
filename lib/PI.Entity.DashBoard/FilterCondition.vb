Namespace PI.Entity.DashBoard
    Public Class FilterCondition

    End Class
End Namespace
