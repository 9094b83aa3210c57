Namespace PI.Entity
    Public Class ProjectDocuments

    End Class
End Namespace
