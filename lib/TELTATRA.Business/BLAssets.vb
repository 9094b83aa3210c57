Imports System.Reflection
Imports PI.Entity

Namespace TELTATRA.Business
    Partial Public Class BLAssets
        ''' Each row as its column values (NULL: Nothing).
        Shared Function AsDictionaries(table As DataTable) As List(Of Dictionary(Of String, Object))
            Return table.Rows.Cast(Of DataRow)().Select(Function(row) table.Columns.Cast(Of DataColumn)().ToDictionary(Function(column) column.ColumnName, Function(column) If(row.IsNull(column), Nothing, row(column)))).ToList()
        End Function

        ''' Nothing where the client has no such asset.
        Function GetAssetbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As AttributeFamily, id As Long) As Dictionary(Of String, Object)
            Return AsDictionaries(DataHelper.Table("SELECT * FROM AssetMaster WHERE AssetMasterId = ? AND ClientId = ?", id, clientId)).FirstOrDefault()
        End Function

        ''' The values are the asset's properties by name (others are left out); a serial number is unique within the client (0), as is an id no asset has.
        Function SaveAssets(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lstAttributeValues As List(Of CustomDictionary)) As Long
            Dim asset As New AssetMaster With {.ClientId = clientId, .VerticalId = verticalId, .UserId = userId}
            For Each attribute In lstAttributeValues
                Dim assetProperty = GetType(AssetMaster).GetProperty(attribute.Key, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If assetProperty IsNot Nothing AndAlso Not {"ClientId", "VerticalId", "UserId"}.Contains(assetProperty.Name) Then assetProperty.SetValue(asset, Convert.ChangeType(attribute.Value, If(Nullable.GetUnderlyingType(assetProperty.PropertyType), assetProperty.PropertyType)))
            Next
            If DataHelper.Scalar("SELECT count(*) FROM AssetMaster WHERE ClientId = ? AND SerialNumber = ? AND AssetMasterId <> ?", clientId, asset.SerialNumber, asset.AssetMasterId) > 0 Then Return 0
            Return DataHelper.Save("AssetMaster", asset)
        End Function

        Function GetAssetDetailsbyId(id As Long) As AssetMaster
            Return DataHelper.QueryFirst(Of AssetMaster)("SELECT * FROM AssetMaster WHERE AssetMasterId = ?", id)
        End Function

        ''' The assets of the entity of the inspection's object.
        Function GetAllAssetsbyAgendamentor(AgendamentorId As Long) As List(Of Lookup)
            Return DataHelper.Query(Of Lookup)("SELECT AssetMasterId AS Id, Description AS Name FROM AssetMaster WHERE EntityId = (SELECT o.entityId FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE s.scheduleId = ?) ORDER BY Description", AgendamentorId)
        End Function

        ''' The brand, its EntityId the producer; Nothing where there is no such brand.
        Function GetProducerByBrandId(brandId As Long) As Brand
            Return DataHelper.QueryFirst(Of Brand)("SELECT * FROM Brand WHERE ID = ?", brandId)
        End Function
    End Class

    Public Class BLAssetCategory
        ''' A description the contract entity has is not saved (0).
        Function SaveAssetCategory(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, objData As AssetCategory) As Integer
            If DataHelper.Scalar("SELECT count(*) FROM AssetCategory WHERE ClientId = ? AND EntityId = ? AND Description = ? AND AssetCategoryId <> ?", clientId, objData.EntityId, objData.Description, objData.AssetCategoryId) > 0 Then Return 0
            objData.ClientId = clientId
            objData.VerticalId = verticalId
            objData.UserId = userId
            Return DataHelper.Save("AssetCategory", objData)
        End Function
    End Class
End Namespace
