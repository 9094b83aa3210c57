Namespace TELTATRA.Business
    ''' The documents kept for a product (service type).
    ''' Known by a Guid (DocumentId); titles are unique: Guid.Empty answers a taken title or a missing document.
    Public Class BLDocumentsList
        Property DocumentsListId As Long
        Property ProductId As Integer
        Property Title As String
        Property DocumentName As String

        Function GetDocuments(productId As Integer) As List(Of BLDocumentsList)
            ' Unpaged, in title order.
            Return DataHelper.Query(Of BLDocumentsList)("SELECT * FROM DocumentsList WHERE ProductId = ? ORDER BY Title", productId)
        End Function

        ''' <summary>
        ''' The key the update, lookup and delete methods use; DocumentsListId is zeroed on insert
        ''' and not used as a key.
        ''' </summary>
        Property DocumentId As Guid

        Function GetDocumentListPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, productId As Integer) As List(Of BLDocumentsList)
            ' productId 0 lists every product's documents; a null title is matched as ''.
            Return DataHelper.Page(Of BLDocumentsList)("SELECT * FROM DocumentsList WHERE ifnull(Title, '') LIKE ? AND ? IN (0, ProductId)", pageIndex, pageSize, recordCount, "Title", DataHelper.Contains(filterContition), productId)
        End Function

        Function InsertInDocumentLists(pDocuments As BLDocumentsList) As Guid
            ' No document is excluded here, so any stored document with the title blocks the
            ' insert.
            If CheckDupliacteDocumentlist(pDocuments.Title, "") Then Return Guid.Empty
            ' Both identities are reset on the caller's object, so a reused object is stored as a
            ' new document.
            pDocuments.DocumentsListId = 0 : pDocuments.DocumentId = Guid.NewGuid()
            DataHelper.Insert("DocumentsList", pDocuments)
            Return pDocuments.DocumentId
        End Function

        Function DeleteInDocumentLists(p_DocumentId As Guid) As Boolean
            Return DataHelper.Execute("DELETE FROM DocumentsList WHERE DocumentId = ?", p_DocumentId) > 0
        End Function

        ''' Whether a document but id (a Guid, empty: none) has the title.
        Function CheckDupliacteDocumentlist(pTitle As String, id As String) As Boolean
            Dim documentId As Guid
            ' TryParse's result is ignored: an id that is not a Guid leaves documentId as
            ' Guid.Empty.
            Guid.TryParse(id, documentId)
            ' IS NOT is SQLite's null-safe inequality, so documents whose DocumentId is NULL still
            ' count as holders of the title.
            Return DataHelper.Scalar("SELECT 1 FROM DocumentsList WHERE Title = ? AND DocumentId IS NOT ?", pTitle, documentId) IsNot Nothing
        End Function

        Function GetDocumentbyId(docxId As Guid) As List(Of BLDocumentsList)
            Return DataHelper.Query(Of BLDocumentsList)("SELECT * FROM DocumentsList WHERE DocumentId = ?", docxId)
        End Function

        Function UpdateDocumentList(pDocument As BLDocumentsList) As Guid
            ' The document's own Guid is excluded, so keeping its title is no conflict.
            If CheckDupliacteDocumentlist(pDocument.Title, pDocument.DocumentId.ToString()) Then Return Guid.Empty
            ' Guid.Empty also when no row has that DocumentId.
            Return If(DataHelper.Execute("UPDATE DocumentsList SET ProductId = ?, Title = ?, DocumentName = ? WHERE DocumentId = ?", pDocument.ProductId, pDocument.Title, pDocument.DocumentName, pDocument.DocumentId) = 0, Guid.Empty, pDocument.DocumentId)
        End Function
    End Class
End Namespace
