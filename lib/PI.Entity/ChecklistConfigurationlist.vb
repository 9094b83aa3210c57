Namespace PI.Entity
    Public Class ChecklistConfigurationlist

    End Class
End Namespace
