Namespace PI.Business
    ''' <summary>
    ''' Each call passes a WHERE fragment with ? placeholders to the inherited Rows, JtPage, ById,
    ''' Save and Delete helpers.
    ''' </summary>
    Public Class BLDocumentPresent
        Inherits TELTATRA.Business.IdRecord(Of PI.Entity.DocumentPresent)

        Function GetAllDocumentsPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.DocumentPresent)
            Return JtPage("ClientId = ?", Search, jtStartIndex, jtPageSize, jtSorting, RecordCount, ClientID)
        End Function

        Function GetDocumentbyID(documentId As Integer) As PI.Entity.DocumentPresent
            Return ById(documentId)
        End Function

        Function GetAllDocuments() As List(Of PI.Entity.DocumentPresent)
            ' The condition 1 holds for every row, so documents of all clients come back, sorted
            ' by description.
            Return Rows("1 ORDER BY Description")
        End Function

        ''' The id; 0 where another document of the client has the description (or no row has the id).
        Function SaveDocumentPresent(objData As PI.Entity.DocumentPresent) As Long
            ' The record's own ID is left out, so an edit may keep its description. For a new
            ' record (ID 0), any row of the client with the description blocks the save.
            If Rows("ID <> ? AND ClientId = ? AND Description = ?", objData.ID, objData.ClientId, objData.Description).Any() Then Return 0
            Return Save(objData)
        End Function

        Function DeleteDocument(documentId As Integer) As Boolean
            ' Checklist links go first, so none is left pointing at the deleted row. They are
            ' removed even where Delete then finds no document.
            DataHelper.Execute("DELETE FROM ChecklistConfigDocumentPresent WHERE DocumentPresentId = ?", documentId)
            Return Delete(documentId)
        End Function
    End Class
End Namespace
