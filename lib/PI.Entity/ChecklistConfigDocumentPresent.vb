Namespace PI.Entity
    ''' <summary>
    ''' Pairs one checklist configuration id with one document-present id under its own ID.
    ''' </summary>
    Public Class ChecklistConfigDocumentPresent
        Property ID As Long
        Property ID_PI_ChecklistConfiguration As Long
        Property DocumentPresentId As Long
    End Class
End Namespace
