Namespace TELTATRA.Business
    Public Class BLClientAddress
        Inherits ConfigRecord(Of BLClientAddress)
        Property ClientAddressId As Long
        Property ClientId As Long
        Property Address As String
        Property IsMainAddress As Boolean

        Function InsertClientAddress(clientAddress As BLClientAddress) As String
            Dim messageKey = "", savedAddressId = SaveRecord(clientAddress, CountOthers(clientAddress.ClientAddressId, "ClientId = ? AND Address = ?", clientAddress.ClientId, clientAddress.Address), messageKey)
            If clientAddress.IsMainAddress Then UpdateClientAddressforMainAddress(savedAddressId, True)
            Return messageKey
        End Function

        Function UpdateClientAddress(clientAddress As BLClientAddress) As String
            Return InsertClientAddress(clientAddress)
        End Function

        Function GetAllClientAddress(clientId As Integer) As List(Of BLClientAddress)
            Return Rows("ClientId = ? ORDER BY IsMainAddress DESC", clientId)
        End Function

        Function GetClientAddress(id As Long) As List(Of BLClientAddress)
            Return ById(id)
        End Function

        Function DeleteClientAddress(id As Long, clientId As Long) As String
            Return DeleteWhere("ClientAddressId = ? AND ? IN (0, ClientId)", id, clientId)
        End Function

        ''' The address while branch users or regions use it.
        Function CheckDependencyForClientaddress(id As Integer) As List(Of BLClientAddress)
            Return Rows("ClientAddressId = ? AND ClientAddressId IN (SELECT ClientAddressId FROM CompanyBranchUsers UNION SELECT ClientAddressId FROM CompanyAddressRegions)", id)
        End Function

        ''' A client has one main address.
        Function UpdateClientAddressforMainAddress(id As Integer, isMain As Boolean) As Integer
            If isMain Then DataHelper.Execute("UPDATE ClientAddress SET IsMainAddress = 0 WHERE ClientId = (SELECT ClientId FROM ClientAddress WHERE ClientAddressId = ?)", id)
            Return DataHelper.Execute("UPDATE ClientAddress SET IsMainAddress = ? WHERE ClientAddressId = ?", isMain, id)
        End Function

        Function GetClientsAddressPagingData(clientId As Integer, page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLClientAddress)
            Return DataHelper.Page(Of BLClientAddress)("SELECT * FROM ClientAddress WHERE ClientId = ? AND Address LIKE ?", page, size, count, "Address", clientId, DataHelper.Contains(filter))
        End Function
    End Class
End Namespace
