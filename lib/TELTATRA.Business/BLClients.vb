Namespace TELTATRA.Business
    ''' <summary>
    ''' Client records read and written with DataHelper directly. UpdateClientData's two uniqueness
    ''' checks guard every save path here, inserts included.
    ''' </summary>
    Public Class BLClients
        ''' The lifecycle states of a closed inspection (Schedule.Lifecycle).
        Public Enum ClosedInspectionLifecycle
            Concluído = 4
        End Enum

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
            ' column goes into the SQL text, so it must be a Client column name; this class passes
            ' only ClientCode and ClientName.
            Return DataHelper.Scalar("SELECT count(*) FROM Client WHERE " & column & " = ? AND ClientId <> ?", value, id)
        End Function

        Function UpdateClientData(client As BLClients, ByRef messageKey As String) As Long
            ' In a single-line If, all the statements after Then that are joined by ':' run under
            ' the condition. A duplicate code or name therefore sets the key and returns 0 without
            ' saving.
            If Others("ClientCode", client.ClientCode, client.ClientId) + Others("ClientName", client.ClientName, client.ClientId) > 0 Then messageKey = "RecordAlreadyExists" : Return 0
            Dim savedClientId = DataHelper.Save("Client", client)
            ' A 0 from Save is reported as RecordNotFound.
            messageKey = If(savedClientId = 0, "RecordNotFound", "RecordSavedSuccessfully")
            Return savedClientId
        End Function

        Function UpdateClients(client As BLClients) As String
            Dim messageKey = ""
            UpdateClientData(client, messageKey)
            Return messageKey
        End Function

        Function InsertClientData(client As BLClients, address As BLClientAddress, ByRef messageKey As String) As Integer
            Dim savedClientId = UpdateClientData(client, messageKey)
            ' The address is inserted only after a successful client save and is marked as main.
            ' It goes through DataHelper.Insert rather than UpdateClientAddressforMainAddress, so
            ' no other address of the client is unflagged.
            If savedClientId > 0 AndAlso address IsNot Nothing Then address.ClientId = savedClientId : address.IsMainAddress = True : DataHelper.Insert("ClientAddress", address)
            Return savedClientId
        End Function

        Function InsertClientDetailsandAddress(client As BLClients, address As BLClientAddress) As Integer
            ' The literal "" cannot carry the ByRef key back, so only the client id is returned.
            Return InsertClientData(client, address, "")
        End Function

        Function GetAllClients() As List(Of BLClients)
            Return GetClientsLookup("")
        End Function

        Function GetClient(id As Long) As List(Of BLClients)
            Return DataHelper.Query(Of BLClients)("SELECT * FROM Client WHERE ClientId = ?", id)
        End Function

        Function GetCLientCode(id As Integer) As String
            ' ?. yields Nothing when no client has the id.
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
            ' Addresses are deleted first; the message reflects only the Client delete.
            DataHelper.Execute("DELETE FROM ClientAddress WHERE ClientId = ?", id)
            Return If(DataHelper.Execute("DELETE FROM Client WHERE ClientId = ?", id) > 0, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function

        Function GetClientsPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLClients)
            ' Only the name flag is set, so filterCondition is searched in ClientName. The ids are
            ' 0, which applies no id filter, and the trailing name filter gets "".
            Return FilteredClients(False, True, False, False, False, False, False, 0, 0, 0, filterCondition, pageIndex, pageSize, recordCount, "")
        End Function

        ''' searchText is looked for in the flagged columns (all when none is); ids of 0 take any value.
        Function FilteredClients(byCode As Boolean, byName As Boolean, byMobile As Boolean, byPhone As Boolean, byNif As Boolean, byFax As Boolean, byEmail As Boolean, pEmployeeId As Integer, pClientTypeId As Integer, pPerfilOfClientId As Integer,
                                 searchText As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLClients)
            Dim flags = {byCode, byName, byMobile, byPhone, byNif, byFax, byEmail}
            ' The indexed Where keeps a column when its own flag is set, or keeps every column
            ' when no flag is set.
            Dim searched = {"ClientCode", "ClientName", "Mobile", "Phone", "NIF", "Fax", "Email"}.Where(Function(c, i) flags(i) Or Not flags.Contains(True))
            ' Columns are joined as ifnull(a, '') || '|' || ifnull(b, ''), so byName alone gives
            ' ifnull(ClientName, '') LIKE ?. The '|' keeps a match from spanning two columns
            ' unless the text contains '|'. '? IN (0, col)' lets an id of 0 pass every row.
            Return DataHelper.Page(Of BLClients)("SELECT * FROM Client WHERE ifnull(" & String.Join(", '') || '|' || ifnull(", searched) & ", '') LIKE ? AND ? IN (0, EmployeeId) AND ? IN (0, ClientTypeId) AND ? IN (0, PerfilOfClientId) AND ClientName LIKE ?",
                                                 pageIndex, pageSize, recordCount, "ClientName", DataHelper.Contains(searchText), pEmployeeId, pClientTypeId, pPerfilOfClientId, DataHelper.Contains(filterCondition))
        End Function

        ''' The client of the inspection the answer belongs to; 0 where there is none.
        Function GetClientIdbyExecutionDetailId(executionDetailsId As Long) As Integer
            ' The join runs from the answer row to its execution, from the execution to its
            ' schedule, and from the schedule to its clientId.
            Return CInt(If(DataHelper.Scalar("SELECT clientId FROM Schedule JOIN ChecklistExecution e ON e.ID_CH_tblAgendamentor = scheduleId JOIN ChecklistExecutionDetails d ON d.ID_PI_ChecklistExecution = e.ID WHERE d.ID = ?", executionDetailsId), 0))
        End Function

        Property dbClientName As String

        ''' Nothing where no client has the id.
        Function GetDataByClientid(clientId As Integer) As BLClients
            ' The alias also copies ClientName into dbClientName.
            Return DataHelper.QueryFirst(Of BLClients)("SELECT *, ClientName AS dbClientName FROM Client WHERE ClientId = ?", clientId)
        End Function

        Property dbEnableSSO As Boolean? = False

        ''' The clients whose name contains the text, those where it comes first at the top.
        Function GetClientsLookupSortBySearchResults(searchText As String) As List(Of LookupData)
            ' instr gives the 1-based position of the text, compared in lower case, so for 'alp'
            ' Alpha (1) sorts before Balpha (2), with ties ordered by name. If(searchText, "")
            ' keeps Nothing out of instr.
            Return DataHelper.Query(Of LookupData)("SELECT clientId AS Id, clientName AS Name FROM Client WHERE clientName LIKE ? ORDER BY instr(lower(clientName), lower(?)), clientName", DataHelper.Contains(searchText), If(searchText, ""))
        End Function

        Function UpdateClientBasics(clientBasics As BLClients) As String
            ' Goes through UpdateClients, so the code and name checks apply and a message key
            ' comes back.
            Return UpdateClients(clientBasics)
        End Function
    End Class
End Namespace
