Namespace TELTATRA.Business
    ''' <summary>
    ''' Pairs an asset category with an entity, each by id and name.
    ''' </summary>
    Public Class AssetCategoryEntities
        Property AssetCategoryId As Long
        Property Description As String
        Property EntityId As Long
        Property EntityName As String
    End Class
End Namespace
