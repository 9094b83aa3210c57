Namespace TELTATRA.Business
    Partial Public Class BLClient
        Function GetClientId(clientCode As String) As Integer
            ' Convert.ToInt32 turns Nothing into 0, so an unknown code gives 0 if Scalar returns
            ' Nothing when no row matches.
            Return Convert.ToInt32(DataHelper.Scalar("SELECT clientId FROM Client WHERE ClientCode = ?", clientCode))
        End Function

        Function GetEnterprisebyId(clientId As Integer) As PI.Entity.Enterprise
            Return DataHelper.QueryFirst(Of PI.Entity.Enterprise)("SELECT * FROM Client WHERE clientId = ?", clientId)
        End Function

        Function SaveEnterprise(enterprise As PI.Entity.Enterprise, userId As Integer) As Integer
            ' Another client with the same code or the same name makes this return 0 before
            ' UpdatedBy is set or anything is written.
            If Convert.ToInt32(DataHelper.Scalar("SELECT count(*) FROM Client WHERE clientId <> ? AND (ClientCode = ? OR clientName = ?)", enterprise.ClientId, enterprise.ClientCode, enterprise.ClientName)) > 0 Then Return 0
            enterprise.UpdatedBy = userId
            Return DataHelper.Save("Client", enterprise)
        End Function

        ''' Keeps the licence key as data.
        Sub SaveEnterprisefromAdminPortal(customer As PI.Entity.Customers, licenseKey As String)
            ' The id found for the code is set on the customer before saving, and the id that Save
            ' returns, not the customer's, keys the licence record.
            customer.ClientId = GetClientId(customer.ClientCode)
            Dim savedClientId = DataHelper.Save("Client", customer)
            Call New BLLicenseInfo().SaveORUpdateLicenseInfo(New BLLicenseInfo With {.ClientId = savedClientId, .LicenseKey = licenseKey})
        End Sub

        Function GetEnterpriseSettings(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, componentId As Integer) As EnterpriseSettings
            ' Six separate lookups fill the settings. The enterprise row joins Client, so
            ' ClientName comes from the client table, and the user settings depend on userId
            ' alone.
            Return New EnterpriseSettings With {
                .CultureInfo = New PI.Business.BLUsers().GetLanguageCode(languageId),
                .Enterprise = DataHelper.QueryFirst(Of PI.Entity.EnterpriseSetting)("SELECT s.*, clientName AS ClientName FROM EnterpriseSetting s JOIN Client c ON c.clientId = s.ClientId WHERE s.ClientId = ?", clientId),
                .BusinessVertical = New BLBusinessVerticals().GetBusinessVerticalsById(clientId, verticalId),
                .DefaultSettings = New BLDefaultSettings().GetDefaultSettings(clientId, verticalId, componentId),
                .Theme = New BLMobilityThemeConfiguration().GetMobilityTheme(clientId, verticalId, componentId),
                .UserSettings = New BLUsersProduct().GetUsersDefaultProductChecklist(userId)}
        End Function
    End Class
End Namespace
