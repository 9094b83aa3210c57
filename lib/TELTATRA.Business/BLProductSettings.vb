Namespace TELTATRA.Business
    ''' A client's fees for one product (PIServiceTypes) and its parameters for that product.
    Public Class BLProductSettings
        Inherits ConfigRecord(Of BLProductSettings)
        Property ProductSettingsId As Long
        Property ClientId As Integer
        Property ProductId As Integer
        Property Fee As Decimal
        Property VatPercent As Decimal
        Property NifValidation As Boolean
        Property ValidityMonths As Integer
        Property ClientName As String
        Property ProductName As String

        Private Const WithNames As String = "SELECT s.*, c.clientName AS ClientName, p.Description AS ProductName FROM ProductSettings s LEFT JOIN Client c ON c.clientId = s.ClientId LEFT JOIN PIServiceTypes p ON p.PIServiceTypesId = s.ProductId "

        ''' Returns the id; 0 where the client already has settings for the product (or no row has the id).
        Function SaveProductSettings(productSetting As BLProductSettings) As Long
            If CheckDuplicateProductSettings(productSetting.ProductSettingsId, productSetting.ClientId, productSetting.ProductId) Then Return 0
            Return DataHelper.Save("ProductSettings", productSetting)
        End Function

        Function DeleteProductSetting(id As Long) As Boolean
            Return DeleteRows(id) > 0
        End Function

        Function CheckDuplicateProductSettings(id As Long, client As Integer, product As Integer) As Boolean
            Return CountOthers(id, "ClientId = ? AND ProductId = ?", client, product) > 0
        End Function

        ''' The filter matches the client's name or the product's description.
        Function GetProductSettingsPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLProductSettings)
            Return DataHelper.Page(Of BLProductSettings)(WithNames & "WHERE ifnull(c.clientName, '') || ' ' || ifnull(p.Description, '') LIKE ?", pageIndex, pageSize, recordCount, "ClientName", DataHelper.Contains(filterCondition))
        End Function

        Function GetProductSettingsDetails(ID As Integer) As List(Of BLProductSettings)
            Return DataHelper.Query(Of BLProductSettings)(WithNames & "WHERE s.ProductSettingsId = ?", ID)
        End Function

        ''' Writes only the parameters of the client's settings for the product (a new row where it has none); returns their id.
        Function SaveClientProductParameterSettings(productSetting As BLProductSettings) As Long
            With productSetting
                If DataHelper.Execute("UPDATE ProductSettings SET NifValidation = ?, ValidityMonths = ? WHERE ClientId = ? AND ProductId = ?", .NifValidation, .ValidityMonths, .ClientId, .ProductId) = 0 Then Return DataHelper.Insert("ProductSettings", productSetting)
                Return GetProductSettingsbyClientProduct(.ClientId, .ProductId).ProductSettingsId
            End With
        End Function

        Function GetProductSettingsbyClientProduct(clientId As Integer, productId As Integer) As BLProductSettings
            Return DataHelper.QueryFirst(Of BLProductSettings)(WithNames & "WHERE s.ClientId = ? AND s.ProductId = ?", clientId, productId)
        End Function
    End Class
End Namespace
