Imports PI.Entity.Transactions

Namespace PI.Business
    Public Class BLEntity
        Property entityId As Long
        Property entityTypeId As Long
        Property entityCode As String
        Property entityName As String

        ''' Adds the entity, or updates it when entityId is set; its code is unique within the client.
        Public Function SaveEntityForTransactions(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, entity As PI.Entity.Transactions.Entity) As ServiceResult
            If Convert.ToInt64(DataHelper.Scalar("SELECT count(*) FROM Entity WHERE clientId = ? AND entityCode = ? AND entityId <> ?", clientId, entity.entityCode, entity.entityId)) > 0 Then
                Return New ServiceResult With {.status = False, .message = "Entity code already exists"}
            End If
            If entity.entityId = 0 Then
                entity.entityId = DataHelper.Scalar("INSERT INTO Entity (clientId, verticalId, entityCode, entityName, address, email, createdBy) VALUES (?, ?, ?, ?, ?, ?, ?); SELECT last_insert_rowid()",
                                                    clientId, verticalId, entity.entityCode, entity.entityName, entity.address, entity.email, userId)
            ElseIf DataHelper.Execute("UPDATE Entity SET entityCode = ?, entityName = ?, address = ?, email = ? WHERE entityId = ? AND clientId = ?",
                                      entity.entityCode, entity.entityName, entity.address, entity.email, entity.entityId, clientId) = 0 Then
                Return New ServiceResult With {.status = False, .message = "Entity not found"}
            End If
            Return New ServiceResult With {.status = True, .message = "Entity saved", .id = entity.entityId}
        End Function

        Public Function GetEntityDetailsByIdForTransactions(entityId As Long) As PI.Entity.Transactions.Entity
            Return DataHelper.QueryFirst(Of PI.Entity.Transactions.Entity)("SELECT * FROM Entity WHERE entityId = ?", entityId)
        End Function

        ''' The entities of the type (its code) named like the filter.
        Public Function GetPagingEntityPopup(entityType As String, page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLEntity)
            Return DataHelper.Page(Of BLEntity)("SELECT e.* FROM Entity e JOIN EntityType t USING (EntityTypeId) WHERE t.EntityType = ? AND entityName LIKE ?", page, size, count, "entityName", entityType, DataHelper.Contains(filter))
        End Function
    End Class
End Namespace
