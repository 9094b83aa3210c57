Namespace TELTATRA.Business
    ''' <summary>
    ''' Addresses of clients, with two write paths: SaveRecord with a message key, and
    ''' DataHelper.Save returning an id. Both hand a main address to
    ''' UpdateClientAddressforMainAddress after saving, because that method needs the saved id.
    ''' </summary>
    Public Class BLClientAddress
        Inherits ConfigRecord(Of BLClientAddress)
        Property ClientAddressId As Long
        Property ClientId As Long
        Property Address As String
        Property IsMainAddress As Boolean

        Function InsertClientAddress(clientAddress As BLClientAddress) As String
            ' The duplicate count covers other addresses of the same client with identical text.
            ' The save runs first because the main-flag update needs the id it returns.
            Dim messageKey = "", savedAddressId = SaveRecord(clientAddress, CountOthers(clientAddress.ClientAddressId, "ClientId = ? AND Address = ?", clientAddress.ClientId, clientAddress.Address), messageKey)
            If clientAddress.IsMainAddress Then UpdateClientAddressforMainAddress(savedAddressId, True)
            Return messageKey
        End Function

        Function UpdateClientAddress(clientAddress As BLClientAddress) As String
            Return InsertClientAddress(clientAddress)
        End Function

        Function GetAllClientAddress(clientId As Integer) As List(Of BLClientAddress)
            ' IsMainAddress DESC puts the main address (1) ahead of the rest (0).
            Return Rows("ClientId = ? ORDER BY IsMainAddress DESC", clientId)
        End Function

        Function GetClientAddress(id As Long) As List(Of BLClientAddress)
            Return ById(id)
        End Function

        Function DeleteClientAddress(id As Long, clientId As Long) As String
            ' A clientId of 0 matches any client: (7, 0) deletes address 7 whoever owns it, while
            ' (7, 3) deletes it only if client 3 owns it.
            Return DeleteWhere("ClientAddressId = ? AND ? IN (0, ClientId)", id, clientId)
        End Function

        ''' The address while branch users or regions use it.
        Function CheckDependencyForClientaddress(id As Integer) As List(Of BLClientAddress)
            ' An empty list means no CompanyBranchUsers or CompanyAddressRegions row refers to the
            ' address.
            Return Rows("ClientAddressId = ? AND ClientAddressId IN (SELECT ClientAddressId FROM CompanyBranchUsers UNION SELECT ClientAddressId FROM CompanyAddressRegions)", id)
        End Function

        ''' A client has one main address.
        Function UpdateClientAddressforMainAddress(id As Integer, isMain As Boolean) As Integer
            ' The subquery finds the address's client and clears the flag on all of its addresses,
            ' the target included, before the next line sets it. For addresses 10 (main) and 11,
            ' calling (11, True) leaves only 11 as main. With isMain False only the target
            ' changes, and the returned count comes from the second update alone.
            If isMain Then DataHelper.Execute("UPDATE ClientAddress SET IsMainAddress = 0 WHERE ClientId = (SELECT ClientId FROM ClientAddress WHERE ClientAddressId = ?)", id)
            Return DataHelper.Execute("UPDATE ClientAddress SET IsMainAddress = ? WHERE ClientAddressId = ?", isMain, id)
        End Function

        Function GetClientsAddressPagingData(clientId As Integer, page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLClientAddress)
            ' Sorted by Address; the filter goes through DataHelper.Contains before the LIKE
            ' against Address.
            Return DataHelper.Page(Of BLClientAddress)("SELECT * FROM ClientAddress WHERE ClientId = ? AND Address LIKE ?", page, size, count, "Address", clientId, DataHelper.Contains(filter))
        End Function

        Function GetEnterpriseAddressList(clientId As Integer, searchText As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long) As List(Of PI.Entity.EnterpriseAddress)
            ' Same rows as GetClientsAddressPagingData, but PageFrom takes a start index and the
            ' caller's sorting.
            Return DataHelper.PageFrom(Of PI.Entity.EnterpriseAddress)("SELECT * FROM ClientAddress WHERE ClientId = ? AND Address LIKE ?", startIndex, pageSize, recordCount, sorting, clientId, DataHelper.Contains(searchText))
        End Function

        Function GetEnterpriseAddressbyAddressId(clientAddressId As Integer) As PI.Entity.EnterpriseAddress
            Return DataHelper.QueryFirst(Of PI.Entity.EnterpriseAddress)("SELECT * FROM ClientAddress WHERE ClientAddressId = ?", clientAddressId)
        End Function

        Function SaveEnterpriseAddress(address As PI.Entity.EnterpriseAddress, userId As Integer) As Integer
            ' A duplicate returns 0 with nothing written; the main flag is set only when Save
            ' returns a positive id.
            If CountOthers(address.ClientAddressId, "ClientId = ? AND Address = ?", address.ClientId, address.Address) > 0 Then Return 0
            Dim savedAddressId = DataHelper.Save("ClientAddress", address)
            If address.IsMainAddress AndAlso savedAddressId > 0 Then UpdateClientAddressforMainAddress(savedAddressId, True)
            Return savedAddressId
        End Function

        Function DeleteEnterpriseAddress(clientAddressId As Integer) As Boolean
            ' True when DeleteRows reports at least one removed row.
            Return DeleteRows(clientAddressId) > 0
        End Function

        Function GetEnterpriseVertical(clientId As Integer) As List(Of PI.Entity.Lookup)
            ' Only verticals the client has in BusinessVerticals, aliased to the Lookup shape's Id
            ' and Name.
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT v.verticalId AS Id, verticalName AS Name FROM BusinessVerticals b JOIN Vertical v ON v.verticalId = b.VerticalId WHERE ClientId = ? ORDER BY verticalName", clientId)
        End Function

        ''' One SQLite database: databaseName names no other.
        Function ActivateVerticals(databaseName As String, clientId As Integer, verticalId As Integer(), languageId As Integer, userId As Integer) As Boolean
            For Each activatedVerticalId In verticalId
                ' INSERT ... SELECT from Vertical inserts nothing for an id missing from Vertical.
                ' The NOT IN skips verticals the client already has, so repeating a call adds no
                ' duplicates.
                DataHelper.Execute("INSERT INTO BusinessVerticals (ClientId, VerticalId, LanguageId, CreatedBy) SELECT ?, verticalId, ?, ? FROM Vertical WHERE verticalId = ? AND verticalId NOT IN (SELECT VerticalId FROM BusinessVerticals WHERE ClientId = ?)", clientId, languageId, userId, activatedVerticalId, clientId)
            Next
            Dim clientVerticals = GetEnterpriseVertical(clientId)
            ' True when every requested id is now among the client's verticals. An unknown id
            ' gives False, and an empty array gives True.
            Return verticalId.All(Function(activatedVerticalId) clientVerticals.Any(Function(vertical) vertical.Id = activatedVerticalId))
        End Function

        Function GetLanguages() As List(Of PI.Entity.Lookup)
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT languageId AS Id, languageName AS Name FROM Language ORDER BY languageName")
        End Function

        ''' Those the user's permission group may view (an administrator: all).
        Function GetEnterpriseHomeScreens(clientId As Integer, ui_Type As Long, userId As Integer) As List(Of PI.Entity.Lookup)
            ' The correlated subquery reads the user's row for each screen: the screen is kept if
            ' the user is an administrator or if the user's PermissionId is among the groups with
            ' CanView on it. An unknown userId yields NULL, which drops every screen.
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT SHLOK_UIId AS Id, Name FROM SHLOK_UI WHERE ClientId = ? AND UIType = ? AND (SELECT IsAdmin OR PermissionId IN (SELECT GroupId FROM _SHLOK_UI_AccessLevels WHERE IdShlok_UI = SHLOK_UIId AND CanView) FROM Users WHERE UserId = ?) ORDER BY Name", clientId, ui_Type, userId)
        End Function

        Function SaveSettings(languageId As Integer(), data As PI.Entity.EnterpriseSetting) As Long
            Dim settingId = SaveSettingsV2(data)
            ' Languages are left untouched when the settings save returns 0.
            If settingId = 0 Then Return 0
            ' The client's languages are replaced as a whole: an empty array leaves none, and a
            ' repeated id is inserted twice.
            DataHelper.Execute("DELETE FROM ClientLanguage WHERE ClientId = ?", data.ClientId)
            For Each clientLanguageId In languageId
                DataHelper.Execute("INSERT INTO ClientLanguage (ClientId, LanguageId) VALUES (?, ?)", data.ClientId, clientLanguageId)
            Next
            Return settingId
        End Function

        ''' One settings row a client.
        Function SaveSettingsV2(data As PI.Entity.EnterpriseSetting) As Long
            ' With an id of 0, the client's existing row is looked up so that Save targets it.
            ' Convert.ToInt64 of Nothing is 0, so if Scalar returns Nothing the id stays 0.
            If data.EnterpriseSettingId = 0 Then data.EnterpriseSettingId = Convert.ToInt64(DataHelper.Scalar("SELECT EnterpriseSettingId FROM EnterpriseSetting WHERE ClientId = ?", data.ClientId))
            Return DataHelper.Save("EnterpriseSetting", data)
        End Function

        Function GetCustomerLanguages(clientId As Integer) As List(Of PI.Entity.Lookup)
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT l.languageId AS Id, languageName AS Name FROM ClientLanguage c JOIN Language l ON l.languageId = c.LanguageId WHERE ClientId = ? ORDER BY languageName", clientId)
        End Function

        Function GetScannerTypes(clientId As Integer) As List(Of PI.Entity.BusinessVerticals)
            Return DataHelper.Query(Of PI.Entity.BusinessVerticals)("SELECT * FROM BusinessVerticals WHERE ClientId = ?", clientId)
        End Function

        Function GetClientDetails(clientId As Integer) As PI.Entity.EnterpriseSetting
            ' The LEFT JOIN keeps a client with no settings row: its id and name come back with
            ' the settings columns empty.
            Return DataHelper.QueryFirst(Of PI.Entity.EnterpriseSetting)("SELECT s.*, c.clientId AS ClientId, clientName FROM Client c LEFT JOIN EnterpriseSetting s ON s.ClientId = c.clientId WHERE c.clientId = ?", clientId)
        End Function

        ''' The client's addresses (delegations) where the employee is a branch user; all of them for employeeId 0.
        Function GetDelegationAdressPagingData(clientId As Integer, employeeId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLClientAddress)
            ' employeeId is bound twice, once for the '? = 0' escape and once for the branch-user
            ' subquery.
            Return DataHelper.Page(Of BLClientAddress)("SELECT * FROM ClientAddress WHERE ClientId = ? AND (? = 0 OR ClientAddressId IN (SELECT ClientAddressId FROM CompanyBranchUsers WHERE EmployeeId = ?)) AND Address LIKE ?", pageIndex, pageSize, recordCount, "Address", clientId, employeeId, employeeId, DataHelper.Contains(filterContition))
        End Function
    End Class
End Namespace
