Namespace PI.Entity
    Public Class ChecklistConfigDocumentPresent

    End Class
End Namespace
