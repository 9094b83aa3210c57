Imports Newtonsoft.Json.Linq

Namespace TELTATRA.Business
    Partial Public Class BLICarIntegration
        Function GetICarIntegrationSettings(clientId As Integer) As BLICarIntegration
            Return DataHelper.QueryFirst(Of BLICarIntegration)("SELECT * FROM ICarIntegration WHERE ClientId = ?", clientId)
        End Function

        ''' One row per client: the client's row is changed where it has one.
        Function SaveOrUpdateICarIntegrationSettings(settingsData As BLICarIntegration, ByRef messageKey As String) As Long
            settingsData.ICarIntegrationId = Convert.ToInt64(If(DataHelper.Scalar("SELECT ICarIntegrationId FROM ICarIntegration WHERE ClientId = ?", settingsData.ClientId), 0))
            SaveOrUpdateICarIntegrationSettings = DataHelper.Save("ICarIntegration", settingsData)
            messageKey = If(SaveOrUpdateICarIntegrationSettings = 0, "RecordNotFound", "RecordSavedSuccessfully")
        End Function

        Private Shared Function ErpItems(path As String) As List(Of BLLookupItems)
            Return CallErp(path).Select(Function(record) New BLLookupItems With {.Id = record.Value(Of Long)("id"), .Description = record.Value(Of String)("name")}).ToList()
        End Function

        Function GetAllCompany(userId As Integer, clientId As Integer) As List(Of BLLookupItems)
            Return ErpItems("companies")
        End Function

        ''' The company's workshops.
        Function GetAllWorkshops(userId As Integer, clientId As Integer, empressaId As String) As List(Of BLLookupItems)
            Return ErpItems("workshops?companyId=" & Uri.EscapeDataString(empressaId))
        End Function

        Function GetAllSectionWorkshops(userId As Integer, clientId As Integer) As List(Of BLLookupItems)
            Return ErpItems("sectionworkshops")
        End Function

        ''' The ERP's brands; those the client has not yet are added to its Brand rows.
        Function GetAllBrands(userId As Integer, clientId As Integer) As List(Of BLLookupItems)
            GetAllBrands = ErpItems("brands")
            For Each brand In GetAllBrands
                DataHelper.Execute("INSERT INTO Brand (ClientId, Description, UserId) SELECT ?, ?, ? WHERE NOT EXISTS (SELECT 1 FROM Brand WHERE ClientId = ? AND Description = ?)", clientId, brand.Description, userId, clientId, brand.Description)
            Next
        End Function

        ''' The ERP's brand associates; those the client has not yet are added to its BrandAssociate rows.
        Function GetAllBrandAssociates(userId As Integer, clientId As Integer) As List(Of BLLookupItems)
            GetAllBrandAssociates = ErpItems("brandassociates")
            For Each associate In GetAllBrandAssociates
                DataHelper.Execute("INSERT INTO BrandAssociate (ClientId, Description, UserId) SELECT ?, ?, ? WHERE NOT EXISTS (SELECT 1 FROM BrandAssociate WHERE ClientId = ? AND Description = ?)", clientId, associate.Description, userId, clientId, associate.Description)
            Next
        End Function
    End Class
End Namespace
