Namespace TELTATRA.Business
    Public Class BLClients
        Property ClientId As Long
        Property ClientCode As String
        Property ClientName As String
        Property NIF As String
        Property Phone As String
        Property Mobile As String
        Property Fax As String
        Property Email As String
        Property EmployeeId As Integer
        Property ClientTypeId As Integer
        Property PerfilOfClientId As Integer

        Private Shared Function Others(column As String, value As String, id As Long) As Integer
            Return DataHelper.Scalar("SELECT count(*) FROM Client WHERE " & column & " = ? AND ClientId <> ?", value, id)
        End Function

        Function UpdateClientData(c As BLClients, ByRef messageKey As String) As Long
            If Others("ClientCode", c.ClientCode, c.ClientId) + Others("ClientName", c.ClientName, c.ClientId) > 0 Then messageKey = "RecordAlreadyExists" : Return 0
            Dim id = DataHelper.Save("Client", c)
            messageKey = If(id = 0, "RecordNotFound", "RecordSavedSuccessfully")
            Return id
        End Function

        Function UpdateClients(c As BLClients) As String
            Dim key = ""
            UpdateClientData(c, key)
            Return key
        End Function

        Function InsertClientData(c As BLClients, address As BLClientAddress, ByRef messageKey As String) As Integer
            Dim id = UpdateClientData(c, messageKey)
            If id > 0 AndAlso address IsNot Nothing Then address.ClientId = id : address.IsMainAddress = True : DataHelper.Insert("ClientAddress", address)
            Return id
        End Function

        Function InsertClientDetailsandAddress(c As BLClients, address As BLClientAddress) As Integer
            Return InsertClientData(c, address, "")
        End Function

        Function GetAllClients() As List(Of BLClients)
            Return GetClientsLookup("")
        End Function

        Function GetClient(id As Long) As List(Of BLClients)
            Return DataHelper.Query(Of BLClients)("SELECT * FROM Client WHERE ClientId = ?", id)
        End Function

        Function GetCLientCode(id As Integer) As String
            Return GetClient(id).FirstOrDefault()?.ClientCode
        End Function

        Function GetClientsLookup(text As String) As List(Of BLClients)
            Return DataHelper.Query(Of BLClients)("SELECT * FROM Client WHERE ClientName LIKE ? ORDER BY ClientName", DataHelper.Contains(text))
        End Function

        Function CheckDuplicationForClientCode(code As String, id As Integer) As Integer
            Return Others("ClientCode", code, id)
        End Function

        Function CheckDuplicateForClientName(name As String, id As Integer) As Integer
            Return Others("ClientName", name, id)
        End Function

        Function DeleteClientDetailsandAddress(id As Long) As String
            DataHelper.Execute("DELETE FROM ClientAddress WHERE ClientId = ?", id)
            Return If(DataHelper.Execute("DELETE FROM Client WHERE ClientId = ?", id) > 0, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function

        Function GetClientsPagingData(page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLClients)
            Return FilteredClients(False, True, False, False, False, False, False, 0, 0, 0, filter, page, size, count, "")
        End Function

        ''' text is looked for in the flagged columns (all when none is); ids of 0 take any value.
        Function FilteredClients(code As Boolean, name As Boolean, mobile As Boolean, phone As Boolean, nif As Boolean, fax As Boolean, mail As Boolean, employee As Integer, type As Integer, perfil As Integer,
                                 text As String, page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLClients)
            Dim flags = {code, name, mobile, phone, nif, fax, mail}
            Dim searched = {"ClientCode", "ClientName", "Mobile", "Phone", "NIF", "Fax", "Email"}.Where(Function(c, i) flags(i) Or Not flags.Contains(True))
            Return DataHelper.Page(Of BLClients)("SELECT * FROM Client WHERE ifnull(" & String.Join(", '') || '|' || ifnull(", searched) & ", '') LIKE ? AND ? IN (0, EmployeeId) AND ? IN (0, ClientTypeId) AND ? IN (0, PerfilOfClientId) AND ClientName LIKE ?",
                                                 page, size, count, "ClientName", DataHelper.Contains(text), employee, type, perfil, DataHelper.Contains(filter))
        End Function
    End Class
End Namespace
