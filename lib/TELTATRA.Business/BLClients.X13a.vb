Namespace TELTATRA.Business
    Partial Public Class BLClients
        ''' The clients whose name contains the text, those where it comes first at the top.
        Function GetClientsLookupSortBySearchResults(searchText As String) As List(Of LookupData)
            Return DataHelper.Query(Of LookupData)("SELECT clientId AS Id, clientName AS Name FROM Client WHERE clientName LIKE ? ORDER BY instr(lower(clientName), lower(?)), clientName", DataHelper.Contains(searchText), If(searchText, ""))
        End Function
    End Class
End Namespace
