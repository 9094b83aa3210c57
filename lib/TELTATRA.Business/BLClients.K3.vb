Namespace TELTATRA.Business
    Partial Public Class BLClients
        Property dbClientName As String

        ''' Nothing where no client has the id.
        Function GetDataByClientid(clientId As Integer) As BLClients
            Return DataHelper.QueryFirst(Of BLClients)("SELECT *, ClientName AS dbClientName FROM Client WHERE ClientId = ?", clientId)
        End Function
    End Class
End Namespace
