Namespace TELTATRA.Business
    ''' The entity types a product (PIServiceTypes) works with, and whether each is mandatory.
    Public Class BLProductEntity
        Inherits ConfigRecord(Of BLProductEntity)
        Property ProductEntityId As Long
        Property ProductId As Long
        Property EntityTypeId As Long
        Property IsMandatory As Boolean
        Property EntityTypeDescription As String

        ''' <summary>
        ''' The LEFT JOIN keeps links whose type row is missing, with EntityTypeDescription null;
        ''' the trailing space lets callers append WHERE directly.
        ''' </summary>
        Private Const WithEntityType As String = "SELECT p.*, e.Description AS EntityTypeDescription FROM ProductEntity p LEFT JOIN EntityType e ON e.EntityTypeId = p.EntityTypeId "

        Function GetPagingProductEntity(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ID_Product As Long) As List(Of BLProductEntity)
            ' ifnull turns a missing type name into '', so the LIKE does not drop such links;
            ' results sort by type name.
            Return DataHelper.Page(Of BLProductEntity)(WithEntityType & "WHERE p.ProductId = ? AND ifnull(e.Description, '') LIKE ?", pageIndex, pageSize, recordCount, "EntityTypeDescription", ID_Product, DataHelper.Contains(filterCondition))
        End Function

        Function GetProductEntity(id As Long) As BLProductEntity
            Return DataHelper.QueryFirst(Of BLProductEntity)(WithEntityType & "WHERE p.ProductEntityId = ?", id)
        End Function

        Function CheckDuplicationForProductEntity(productId As Integer, entityTypeId As Long, productEntityId As Long) As Boolean
            ' True when another row already links the same product to the same type.
            Return CountOthers(productEntityId, "ProductId = ? AND EntityTypeId = ?", productId, entityTypeId) > 0
        End Function

        ''' Returns the id; 0 where the product already has the entity type (or no row has the id).
        Function SaveProductEntity(productEntity As BLProductEntity) As Long
            If CheckDuplicationForProductEntity(productEntity.ProductId, productEntity.EntityTypeId, productEntity.ProductEntityId) Then Return 0
            ' Saved through DataHelper.Save rather than SaveRecord, so no message key comes back.
            Return DataHelper.Save("ProductEntity", productEntity)
        End Function

        Function DeleteProductEntity(id As Long) As Boolean
            ' True when any row was deleted.
            Return DeleteRows(id) > 0
        End Function

        ''' entityType is the type's code (EntityType.EntityType).
        Function CheckProductEntityMandatory(productId As Integer, entityType As String) As Boolean
            ' The inner JOIN skips links whose type row is missing, and IsMandatory stands as a
            ' condition by itself. Example: a product linked to the type code with IsMandatory
            ' false gives False.
            Return CInt(DataHelper.Scalar("SELECT count(*) FROM ProductEntity p JOIN EntityType e ON e.EntityTypeId = p.EntityTypeId WHERE p.ProductId = ? AND e.EntityType = ? AND p.IsMandatory", productId, entityType)) > 0
        End Function
    End Class
End Namespace
