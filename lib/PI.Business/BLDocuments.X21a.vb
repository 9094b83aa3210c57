Namespace PI.Business
    ''' The service names a document by its DocumentGuid.
    Partial Public Class BLDocuments
        ''' Nothing where another document of the client's product has the description (or no row has the id).
        Function SaveDocuments(clientId As Integer, verticalId As Integer, languageId As Integer, objModel As PI.Entity.Documents) As PI.Entity.Documents
            objModel.ClientId = clientId
            If DataHelper.Scalar("SELECT count(*) FROM Documents WHERE ClientId = ? AND ProductId = ? AND Description = ? AND DocumentsId <> ?", clientId, objModel.ProductId, objModel.Description, objModel.DocumentsId) > 0 Then Return Nothing
            If objModel.DocumentsId = 0 Then objModel.DocumentGuid = Guid.NewGuid().ToString()
            objModel.DocumentsId = DataHelper.Save("Documents", objModel)
            Return If(objModel.DocumentsId = 0, Nothing, objModel)
        End Function

        Function EditDocuments(ID As String) As PI.Entity.Documents
            Return DataHelper.QueryFirst(Of PI.Entity.Documents)("SELECT * FROM Documents WHERE DocumentGuid = ?", ID)
        End Function

        Function DeleteDocument(id As Guid) As Boolean
            Return DataHelper.Execute("DELETE FROM Documents WHERE DocumentGuid = ?", id.ToString()) > 0
        End Function
    End Class
End Namespace
