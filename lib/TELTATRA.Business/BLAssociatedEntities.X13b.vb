Namespace TELTATRA.Business
    Partial Public Class BLAssociatedEntities
        ''' The object's entity, where the object has inspections of the product (productId 0: any).
        Function GetAssociatedEntities(objectId As Long, productId As Integer) As BLAssociatedEntities
            Return DataHelper.QueryFirst(Of BLAssociatedEntities)("SELECT e.entityId AS Id, entityCode AS Code, entityName AS Name FROM Establishment o JOIN Entity e USING (entityId) WHERE o.establishmentId = ? AND (? = 0 OR o.establishmentId IN (SELECT establishmentId FROM Schedule WHERE productId = ?))", objectId, productId, productId)
        End Function
    End Class
End Namespace
