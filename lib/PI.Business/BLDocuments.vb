Namespace PI.Business
    Partial Public Class BLDocuments
        ''' Product 0: any.
        Function GetAllDocumentList(productId As Integer, clientId As Integer, search As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Documents)
            Dim count As Integer
            GetAllDocumentList = DataHelper.PageFrom(Of PI.Entity.Documents)("SELECT * FROM Documents WHERE ClientId = ? AND ? IN (0, ProductId) AND Description LIKE ?", startIndex, pageSize, count, sorting, clientId, productId, DataHelper.Contains(search))
            recordCount = count
        End Function

        ''' The documents the client may see, its own and those for every client (ClientId 0), whose description contains the filter.
        Function GetAllDocumentListwithAccess(clientId As Integer, filterCondition As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Documents)
            Dim count As Integer
            GetAllDocumentListwithAccess = DataHelper.PageFrom(Of PI.Entity.Documents)("SELECT * FROM Documents WHERE IFNULL(ClientId, 0) IN (0, ?) AND Description LIKE ?", startIndex, pageSize, count, sorting, clientId, DataHelper.Contains(filterCondition))
            recordCount = count
        End Function

    End Class
End Namespace
