Namespace TELTATRA.Business
    ''' An entity associated with an object (table ObjectAssociatedEntities; Code and Name: the entity's).
    Public Class BLAssociatedEntities
        ''' <summary>
        ''' In GetAssociatedEntities, Id is the entity's id (e.entityId AS Id). In rows read through
        ''' Associations, it is the association row's own Id.
        ''' </summary>
        Property Id As Long
        Property Code As String
        Property Name As String

        Function getEntityPopupData(page As Integer, size As Integer, ByRef count As Integer, filter As String, productId As Integer, entityType As String) As List(Of BLAssociatedEntities)
            ' Limits the entities to the product's (BLInvoiceReport.ForProduct) and to the type
            ' whose EntityType name is given. The 0 fills the slot where getObjectPopupData passes
            ' its entityId.
            Return BLInvoiceReport.Popup(Of BLAssociatedEntities)("Entity", BLInvoiceReport.ForProduct & " AND entityTypeId IN (SELECT EntityTypeId FROM EntityType WHERE EntityType = ?)", page, size, count, filter, 0, productId, entityType)
        End Function

        Function getObjectPopupData(entityId As Integer, page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLAssociatedEntities)
            ' The condition "1" adds nothing, so only the entityId handed to Popup narrows the
            ' objects.
            Return BLInvoiceReport.Popup(Of BLAssociatedEntities)("Establishment", "1", page, size, count, filter, entityId)
        End Function

        ''' The entity's type; 0 where there is no such entity.
        Function GetEntityType(entityId As Long) As Long
            ' Convert.ToInt64 turns a missing row (Nothing from Scalar) into the 0 result.
            Return Convert.ToInt64(DataHelper.Scalar("SELECT entityTypeId FROM Entity WHERE entityId = ?", entityId))
        End Function

        ''' The object's entity, where the object has inspections of the product (productId 0: any).
        Function GetAssociatedEntities(objectId As Long, productId As Integer) As BLAssociatedEntities
            ' productId is bound twice: the first copy makes '? = 0' true for any product, and the
            ' second filters Schedule. For example, productId 5 returns the entity only if some
            ' schedule of that object has productId 5.
            Return DataHelper.QueryFirst(Of BLAssociatedEntities)("SELECT e.entityId AS Id, entityCode AS Code, entityName AS Name FROM Establishment o JOIN Entity e USING (entityId) WHERE o.establishmentId = ? AND (? = 0 OR o.establishmentId IN (SELECT establishmentId FROM Schedule WHERE productId = ?))", objectId, productId, productId)
        End Function

        ''' <summary>
        ''' Association fields, read from a.* in Associations and written by the insert and update
        ''' below.
        ''' </summary>
        Property EstablishmentId As Long
        Property EntityId As Long
        Property StartDate As Date?
        Property EndDate As Date?

        ''' <summary>
        ''' Shared SELECT ending in WHERE. The LEFT JOIN keeps an association whose entity row is
        ''' gone, but then Code and Name come back empty.
        ''' </summary>
        Private Const Associations = "SELECT a.*, e.entityCode AS Code, e.entityName AS Name FROM ObjectAssociatedEntities a LEFT JOIN Entity e ON e.entityId = a.EntityId WHERE "

        ''' The object's associations not ended before startDate.
        Function GetAssociatedEntitiesPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, startDate As Date, establishmentid As Long) As List(Of BLAssociatedEntities)
            ' IFNULL gives an association with no EndDate a far-future end, so it is always
            ' listed. One that ended on startDate itself still passes, because the test is >=.
            ' Newest start comes first, and Nothing leaves the sort to the query.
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
            ' Returns the number of rows deleted, which is 0 for an unknown id.
            Return DataHelper.Execute("DELETE FROM ObjectAssociatedEntities WHERE Id = ?", id)
        End Function

        ''' Whether another row associates the entity with the object.
        Function CheckAlreadyExists(entities As BLAssociatedEntities) As Boolean
            ' Leaving out the row's own Id lets an update of the same association pass. Neither
            ' CreateObjectAssociatedEntities nor UpdateionObjectAssociatedEntities checks this, so
            ' call it before them.
            Return DataHelper.Scalar("SELECT count(*) FROM ObjectAssociatedEntities WHERE EstablishmentId = ? AND EntityId = ? AND Id <> ?", entities.EstablishmentId, entities.EntityId, entities.Id) > 0
        End Function
    End Class
End Namespace
