Namespace PI.Entity
    Public Class OrgHierarchy

    End Class
End Namespace
