Namespace PI.Entity
    Public Class PI_Subjects

    End Class
End Namespace
