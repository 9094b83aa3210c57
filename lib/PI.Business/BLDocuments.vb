Namespace PI.Business
    Public Class BLDocuments

    End Class
End Namespace
