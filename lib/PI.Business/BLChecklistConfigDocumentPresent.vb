Namespace PI.Business
    ''' <summary>
    ''' Keeps the documents linked to each checklist question. Saving deletes every existing link of
    ''' each question the list names, then inserts the list's rows, so the list must hold each
    ''' question's complete set. Reading and deleting work on one configuration ID at a time.
    ''' </summary>
    Public Class BLChecklistConfigDocumentPresent
        Inherits TELTATRA.Business.IdRecord(Of PI.Entity.ChecklistConfigDocumentPresent)

        ''' The list is the whole set of documents of each question it names: it replaces their earlier set.
        Sub SaveDocumentDetails(lstDetails As List(Of PI.Entity.ChecklistConfigDocumentPresent))
            ' All deletes finish before any insert. Deleting inside the insert loop would wipe
            ' rows just inserted for the same question. An empty list deletes nothing.
            For Each configurationId In lstDetails.Select(Function(detail) detail.ID_PI_ChecklistConfiguration).Distinct()
                DeleteDocumentsDetailsByID(configurationId)
            Next
            lstDetails.ForEach(Sub(detail) DataHelper.Insert("ChecklistConfigDocumentPresent", detail))
        End Sub

        Function GetDocumentByID(configurationId As Long) As List(Of PI.Entity.ChecklistConfigDocumentPresent)
            Return Rows("ID_PI_ChecklistConfiguration = ?", configurationId)
        End Function

        Function DeleteDocumentsDetailsByID(configurationId As Long) As Long
            Return DataHelper.Execute("DELETE FROM ChecklistConfigDocumentPresent WHERE ID_PI_ChecklistConfiguration = ?", configurationId)
        End Function
    End Class
End Namespace
