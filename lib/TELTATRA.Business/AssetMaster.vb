Namespace TELTATRA.Business
    ''' <summary>
    ''' An asset of a client and vertical, attached to an entity, with its category, brand, contract
    ''' asset, description and serial number.
    ''' </summary>
    Public Class AssetMaster
        Property AssetMasterId As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property EntityId As Long
        Property AssetCategoryId As Long
        Property BrandId As Long
        Property ContractAssetsId As Long
        Property Description As String
        Property SerialNumber As String
        Property UserId As Integer
    End Class
End Namespace
