Imports PI.Entity

Namespace PI.Business
    ''' A client's document number sequences (table DocNoManager), each for a document type, a year and its products.
    Public Class BLDocumentNoManager
        Function GetDocNoManagerPaging(clientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of DocumentNumberManagement)
            Return DataHelper.PageFrom(Of DocumentNumberManagement)("SELECT * FROM DocNoManager WHERE ClientId = ? AND IFNULL(DocumentType, '') LIKE ?", jtStartIndex, jtPageSize, RecordCount, jtSorting, clientID, DataHelper.Contains(Search))
        End Function

        Function GetDocNoManager(ID As Integer) As DocumentNumberManagement
            Return DataHelper.QueryFirst(Of DocumentNumberManagement)("SELECT * FROM DocNoManager WHERE DocNoManagerId = ?", ID)
        End Function

        ''' Its products replace the old; 0 where another sequence of the client numbers the type in the year for one of them (or no row has the id).
        Function SaveDocNoManager(objData As DocumentNumberManagement, productIds() As Integer) As Integer
            Dim products = If(productIds, {}).ToList()
            If DataHelper.Scalar("SELECT count(*) FROM DocNoManager JOIN DocNo_ProductMapping m ON m.DocNoId = DocNoManagerId WHERE ClientId = ? AND DocumentType = ? AND Year = ? AND DocNoManagerId <> ? AND m.ProductId IN (SELECT value FROM json_each(?))",
                                 objData.ClientId, objData.DocumentType, objData.Year, objData.DocNoManagerId, "[" & String.Join(",", products) & "]") > 0 Then Return 0
            Dim id = DataHelper.Save("DocNoManager", objData)
            If id <> 0 Then Call New TELTATRA.Business.BLDocNo_ProductMapping().InsertDocNoProductMappingByDocNoId(id, products.Select(Function(productId) New TELTATRA.Business.BLDocNo_ProductMapping With {.ProductId = productId}).ToList())
            Return id
        End Function

        ''' Its products go with it.
        Function DeleteDocNoManager(ID As Integer) As Boolean
            DataHelper.Execute("DELETE FROM DocNo_ProductMapping WHERE DocNoId = ?", ID)
            Return DataHelper.Execute("DELETE FROM DocNoManager WHERE DocNoManagerId = ?", ID) > 0
        End Function

        Function GetAllDocumentTypes(clientID As Integer) As List(Of String)
            Return DataHelper.Query(Of DocumentNumberManagement)("SELECT DISTINCT DocumentType FROM DocNoManager WHERE ClientId = ? ORDER BY DocumentType", clientID).Select(Function(sequence) sequence.DocumentType).ToList()
        End Function

        ''' The client's products no other sequence of the type numbers in the year (Nothing: this year).
        Function GetDocumentTypeProducts(clientID As Integer, loginUserId As Integer, DocumentType As String, year As Integer?, Id As Long) As List(Of Lookup)
            Return DataHelper.Query(Of Lookup)("SELECT PIServiceTypesId AS Id, Description AS Name FROM PIServiceTypes WHERE ClientId = ? AND PIServiceTypesId NOT IN (SELECT m.ProductId FROM DocNo_ProductMapping m " &
                "JOIN DocNoManager ON DocNoManagerId = m.DocNoId WHERE ClientId = ? AND DocumentType = ? AND Year = ? AND DocNoId <> ?) ORDER BY Description", clientID, clientID, DocumentType, If(year, Now.Year), Id)
        End Function

        ''' The client's other sequences (id <> Id) of the type and year.
        Function CheckDocumentTypeExistBasedOnClientID(clientId As Integer, DocumentType As String, year As Integer, Id As Long) As Integer
            Return DataHelper.Scalar("SELECT count(*) FROM DocNoManager WHERE ClientId = ? AND DocumentType = ? AND Year = ? AND DocNoManagerId <> ?", clientId, DocumentType, year, Id)
        End Function
    End Class
End Namespace
