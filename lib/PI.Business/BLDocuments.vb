Namespace PI.Business
    ''' The service names a document by its DocumentGuid.
    Partial Public Class BLDocuments
        ''' Product 0: any.
        Function GetAllDocumentList(productId As Integer, clientId As Integer, search As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Documents)
            Dim count As Integer
            ' ? IN (0, ProductId) holds when productId is 0 or equals the row's product. Product 5
            ' keeps only ProductId 5 rows. The count is copied to recordCount afterwards.
            GetAllDocumentList = DataHelper.PageFrom(Of PI.Entity.Documents)("SELECT * FROM Documents WHERE ClientId = ? AND ? IN (0, ProductId) AND Description LIKE ?", startIndex, pageSize, count, sorting, clientId, productId, DataHelper.Contains(search))
            recordCount = count
        End Function

        ''' The documents the client may see, its own and those for every client (ClientId 0), whose description contains the filter.
        Function GetAllDocumentListwithAccess(clientId As Integer, filterCondition As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Documents)
            Dim count As Integer
            ' IFNULL reads a NULL ClientId as 0, so documents with no client show as shared.
            GetAllDocumentListwithAccess = DataHelper.PageFrom(Of PI.Entity.Documents)("SELECT * FROM Documents WHERE IFNULL(ClientId, 0) IN (0, ?) AND Description LIKE ?", startIndex, pageSize, count, sorting, clientId, DataHelper.Contains(filterCondition))
            recordCount = count
        End Function

        ''' Nothing where another document of the client's product has the description (or no row has the id).
        Function SaveDocuments(clientId As Integer, verticalId As Integer, languageId As Integer, objModel As PI.Entity.Documents) As PI.Entity.Documents
            ' ClientId is overwritten before the check, so the caller's model carries this client
            ' even when the save is refused.
            objModel.ClientId = clientId
            ' The own DocumentsId is excluded so an edit keeps its description. The check is per
            ' client and product, so the same description may exist under another product.
            If DataHelper.Scalar("SELECT count(*) FROM Documents WHERE ClientId = ? AND ProductId = ? AND Description = ? AND DocumentsId <> ?", clientId, objModel.ProductId, objModel.Description, objModel.DocumentsId) > 0 Then Return Nothing
            ' Only a new document gets a fresh Guid here. An edit saves whatever DocumentGuid the
            ' model already carries.
            If objModel.DocumentsId = 0 Then objModel.DocumentGuid = Guid.NewGuid().ToString()
            objModel.DocumentsId = DataHelper.Save("Documents", objModel)
            ' A 0 from Save also becomes Nothing, so callers cannot tell it apart from a
            ' duplicate.
            Return If(objModel.DocumentsId = 0, Nothing, objModel)
        End Function

        Function EditDocuments(ID As String) As PI.Entity.Documents
            ' ID is compared with DocumentGuid, not with DocumentsId.
            Return DataHelper.QueryFirst(Of PI.Entity.Documents)("SELECT * FROM Documents WHERE DocumentGuid = ?", ID)
        End Function

        Function DeleteDocument(id As Guid) As Boolean
            ' The Guid is matched in its ToString form, the same form SaveDocuments stores.
            Return DataHelper.Execute("DELETE FROM Documents WHERE DocumentGuid = ?", id.ToString()) > 0
        End Function
    End Class
End Namespace
