Imports PI.Entity.Transactions
Imports PI.Entity

Namespace PI.Business
    ''' <summary>
    ''' Entities are read and written both by plain SQL on the Entity table and by BLADOConnection
    ''' calls for AttributeFamily.Entity.
    ''' </summary>
    Public Class BLEntity
        Property entityId As Long
        Property entityTypeId As Long
        Property entityCode As String
        Property entityName As String

        ''' Adds the entity, or updates it when entityId is set; its code is unique within the client.
        Public Function SaveEntityForTransactions(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, entity As PI.Entity.Transactions.Entity) As ServiceResult
            ' The entity's own id is excluded from the code check. For a new entity (id 0), any
            ' row of the client with the code counts.
            If Convert.ToInt64(DataHelper.Scalar("SELECT count(*) FROM Entity WHERE clientId = ? AND entityCode = ? AND entityId <> ?", clientId, entity.entityCode, entity.entityId)) > 0 Then
                Return New ServiceResult With {.status = False, .message = "Entity code already exists"}
            End If
            If entity.entityId = 0 Then
                ' The INSERT and last_insert_rowid() run as one command, so the new id comes back
                ' as the scalar. createdBy is written only here, never by the UPDATE.
                entity.entityId = DataHelper.Scalar("INSERT INTO Entity (clientId, verticalId, entityCode, entityName, address, email, createdBy) VALUES (?, ?, ?, ?, ?, ?, ?); SELECT last_insert_rowid()",
                                                    clientId, verticalId, entity.entityCode, entity.entityName, entity.address, entity.email, userId)
            ElseIf DataHelper.Execute("UPDATE Entity SET entityCode = ?, entityName = ?, address = ?, email = ? WHERE entityId = ? AND clientId = ?",
                                      entity.entityCode, entity.entityName, entity.address, entity.email, entity.entityId, clientId) = 0 Then
                ' The UPDATE also requires clientId, so another client's entityId changes no row
                ' and ends here.
                Return New ServiceResult With {.status = False, .message = "Entity not found"}
            End If
            ' id is the new id for an insert, or the id given for an update.
            Return New ServiceResult With {.status = True, .message = "Entity saved", .id = entity.entityId}
        End Function

        Public Function GetEntityDetailsByIdForTransactions(entityId As Long) As PI.Entity.Transactions.Entity
            Return DataHelper.QueryFirst(Of PI.Entity.Transactions.Entity)("SELECT * FROM Entity WHERE entityId = ?", entityId)
        End Function

        ''' The entities of the type (its code) named like the filter.
        Public Function GetPagingEntityPopup(entityType As String, page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLEntity)
            ' USING joins on the EntityTypeId that both tables share. The type is matched by its
            ' EntityType text, and no client filter applies.
            Return DataHelper.Page(Of BLEntity)("SELECT e.* FROM Entity e JOIN EntityType t USING (EntityTypeId) WHERE t.EntityType = ? AND entityName LIKE ?", page, size, count, "entityName", entityType, DataHelper.Contains(filter))
        End Function

        Function GetEntityEmailbyId(entityId As Long) As String
            Return DataHelper.Scalar("SELECT email FROM Entity WHERE entityId = ?", entityId)
        End Function

        Function GetEntitybyId(entityId As Long, clientId As Integer) As PI.Entity.Entity
            ' The clientId condition gives Nothing for another client's entity, which SaveEntity
            ' relies on.
            Return DataHelper.QueryFirst(Of PI.Entity.Entity)("SELECT * FROM Entity WHERE entityId = ? AND clientId = ?", entityId, clientId)
        End Function

        ''' Another client's entity is not saved (0).
        Function SaveEntity(entity As PI.Entity.Entity, clientId As Integer) As Long
            ' A nonzero id must already belong to the client. A new entity (id 0) skips the check
            ' and always takes the caller's client.
            If entity.entityId <> 0 AndAlso GetEntitybyId(entity.entityId, clientId) Is Nothing Then Return 0
            entity.clientId = clientId
            Return DataHelper.Save("Entity", entity)
        End Function

        ''' Ids of 0 take any value.
        Function GetEntityProductSettingsPaging(productId As Integer, entityId As Long, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Integer) As List(Of PI.Entity.EntityProduct)
            ' startIndex is an offset, turned into a 1-based page number: startIndex 20 with
            ' pageSize 10 gives 20 \ 10 + 1 = 3.
            Return DataHelper.Page(Of PI.Entity.EntityProduct)("SELECT * FROM EntityProduct WHERE ? IN (0, ProductID) AND ? IN (0, EntityID)", startIndex \ pageSize + 1, pageSize, recordCount, sorting, productId, entityId)
        End Function

        ''' One setting per entity, product and user.
        Function SaveEntityProductSetting(setting As PI.Entity.EntityProduct) As Long
            ' The own ID is excluded so an edit passes. The same entity and product may repeat for
            ' another UserId.
            If DataHelper.Scalar("SELECT count(*) FROM EntityProduct WHERE EntityID = ? AND ProductID = ? AND UserId = ? AND ID <> ?", setting.EntityID, setting.ProductID, setting.UserId, setting.ID) > 0 Then Return 0
            Return DataHelper.Save("EntityProduct", setting)
        End Function

        Function DeleteEntityProductSetting(id As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM EntityProduct WHERE ID = ?", id) > 0
        End Function

        ''' The client's entity with the NIF (Nothing: the NIF is free to register).
        Function ValidateEntityRegistrationNIF(clientId As Integer, verticalId As Integer, languageId As Integer, nif As String) As PI.Entity.Entity
            Return DataHelper.QueryFirst(Of PI.Entity.Entity)("SELECT * FROM Entity WHERE clientId = ? AND NIF = ?", clientId, nif)
        End Function

        ''' The entity's inspections of today; Nothing where there is no such entity.
        Function ViewEntityDailyReport(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long) As String
            ' The day comes from BaseBusiness.GetCurrentDateTime and is formatted yyyy-MM-dd, to
            ' compare as text with date() in SQL.
            Dim today = TELTATRA.Business.BaseBusiness.GetCurrentDateTime().Date
            ' The title is the entity name (empty where NULL), a space and the day. An unknown
            ' entityId yields no row and so no title.
            Dim title = DataHelper.Scalar("SELECT ifnull(entityName, '') || ' ' || ? FROM Entity WHERE entityId = ?", today.ToString("yyyy-MM-dd"), entityId)
            If title Is Nothing Then Return Nothing
            ' The date filter and order are appended with AND to BLReport.ProjectInspections, and
            ' the parameters follow placeholder order: entityId, then the day. The report name
            ' carries the entity id.
            Return BLReport.WriteReport("EntityDaily" & entityId, title, DataHelper.Table(BLReport.ProjectInspections & " AND date(s.scheduleDate) = ? ORDER BY s.scheduleDate", entityId, today.ToString("yyyy-MM-dd")), "DOCX")
        End Function

        Function GetEntitybyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long) As Dictionary(Of String, Object)
            Return BLADOConnection.Record(AttributeFamily.Entity, attFamily, clientId, id)
        End Function

        Function GetAllLookupEntity(clientId As Integer, filterCondition As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of Lookup)
            ' ifnull makes a NULL name compare as empty text, which LIKE would otherwise never
            ' match.
            Return DataHelper.Page(Of Lookup)("SELECT entityId AS Id, entityName AS Name FROM Entity WHERE clientId = ? AND ifnull(entityName, '') LIKE ?", pageIndex, pageSize, recordCount, "Name", clientId, DataHelper.Contains(filterCondition))
        End Function

        Function SaveEntity(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, attFamily As Integer, lstAttributeValues As List(Of CustomDictionary)) As Long
            Return BLADOConnection.SaveRecord(AttributeFamily.Entity, attFamily, clientId, verticalId, userId, lstAttributeValues, 0, 0)
        End Function

        ''' An entity with objects is kept.
        Function DeleteEntity(clientId As Integer, verticalId As Integer, id As Long) As Boolean
            ' AndAlso runs the delete only when no Establishment row references the entity.
            ' Otherwise nothing is deleted and False returns.
            Return DataHelper.Scalar("SELECT count(*) FROM Establishment WHERE entityId = ?", id) = 0 AndAlso BLADOConnection.DeleteRecord(AttributeFamily.Entity, clientId, id) > 0
        End Function

        ''' The entities mapped to the user; every entity of the user's client where the user has none mapped.
        Function GetAllEntity(userId As Integer) As List(Of PI.Entity.Entity)
            ' The user id is bound once for each of the three placeholders. A user with mapped
            ' entities sees only those. A user with no mappings and no Users row gets nothing,
            ' since the client subquery is NULL.
            Return DataHelper.Query(Of PI.Entity.Entity)("SELECT * FROM Entity WHERE entityId IN (SELECT EntityId FROM UserEntity WHERE UserId = ?) OR (NOT EXISTS (SELECT 1 FROM UserEntity WHERE UserId = ?) " &
                                                         "AND clientId = (SELECT clientId FROM Users WHERE UserId = ?)) ORDER BY entityName", userId, userId, userId)
        End Function
    End Class
End Namespace
