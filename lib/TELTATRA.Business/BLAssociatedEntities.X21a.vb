Namespace TELTATRA.Business
    ''' An entity associated with an object (table ObjectAssociatedEntities; Code and Name: the entity's).
    Partial Public Class BLAssociatedEntities
        Property EstablishmentId As Long
        Property EntityId As Long
        Property StartDate As Date?
        Property EndDate As Date?

        Private Const Associations = "SELECT a.*, e.entityCode AS Code, e.entityName AS Name FROM ObjectAssociatedEntities a LEFT JOIN Entity e ON e.entityId = a.EntityId WHERE "

        ''' The object's associations not ended before startDate.
        Function GetAssociatedEntitiesPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, startDate As Date, establishmentid As Long) As List(Of BLAssociatedEntities)
            Return DataHelper.Page(Of BLAssociatedEntities)(Associations & "a.EstablishmentId = ? AND date(IFNULL(a.EndDate, '9999-12-31')) >= date(?) ORDER BY a.StartDate DESC", pageIndex, pageSize, recordCount, Nothing, establishmentid, startDate)
        End Function

        Sub CreateObjectAssociatedEntities(entities As BLAssociatedEntities)
            DataHelper.Insert("ObjectAssociatedEntities", entities)
        End Sub

        Function GetObjectAssociatedEntities(id As Long) As BLAssociatedEntities
            Return DataHelper.QueryFirst(Of BLAssociatedEntities)(Associations & "a.Id = ?", id)
        End Function

        ''' Rows changed.
        Function UpdateionObjectAssociatedEntities(entities As BLAssociatedEntities) As Long
            Return DataHelper.Update("ObjectAssociatedEntities", entities)
        End Function

        Function DeleteObjectAssociatedEntities(id As Long) As Long
            Return DataHelper.Execute("DELETE FROM ObjectAssociatedEntities WHERE Id = ?", id)
        End Function

        ''' Whether another row associates the entity with the object.
        Function CheckAlreadyExists(entities As BLAssociatedEntities) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM ObjectAssociatedEntities WHERE EstablishmentId = ? AND EntityId = ? AND Id <> ?", entities.EstablishmentId, entities.EntityId, entities.Id) > 0
        End Function
    End Class
End Namespace
