Namespace TELTATRA.Business
    Public Class AssetCategoryEntities

    End Class
End Namespace
