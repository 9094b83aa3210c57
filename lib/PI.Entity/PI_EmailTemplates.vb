Namespace PI.Entity
    Public Class PI_EmailTemplates

    End Class
End Namespace
