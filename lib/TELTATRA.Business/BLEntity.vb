Namespace TELTATRA.Business
    ''' <summary>
    ''' Reads and writes table Entity; an entity's objects are the Establishment rows that carry its
    ''' entityId.
    ''' </summary>
    Public Class BLEntity
        Inherits PI.Entity.Entity

        ''' The inspections of the entity's objects: its type may change only while there are none.
        Function ValidateModifyEntityType(entityId As Long) As Integer
            Return DataHelper.Scalar("SELECT count(*) FROM ScheduleView WHERE entityId = ?", entityId)
        End Function

        Function GetAllPIEntities() As List(Of BLEntity)
            Return DataHelper.Query(Of BLEntity)("SELECT * FROM Entity ORDER BY entityName")
        End Function

        Function GetAllPIEntitiesByEntityType(entityTypeId As Long) As List(Of BLEntity)
            Return DataHelper.Query(Of BLEntity)("SELECT * FROM Entity WHERE entityTypeId = ? ORDER BY entityName", entityTypeId)
        End Function

        ''' A NIF is unique within its entity type.
        Function CheckDuplicationPIEntityForNIF(entityNIF As String, entityId As Long, entityTypeId As Long) As Long
            ' entityId is left out, so an entity does not clash with its own NIF; at insert it is
            ' 0 and all entities of the type are compared.
            Return DataHelper.Scalar("SELECT count(*) FROM Entity WHERE NIF = ? AND entityId <> ? AND entityTypeId = ?", entityNIF, entityId, entityTypeId)
        End Function

        Function InsertPIEntity(entity As BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long
            entity.entityId = 0
            ' Insert clears entityId and then takes the update path, so DataHelper.Save decides
            ' between insert and update.
            Return UpdatePIEntity(entity, messageKey, fieldKey)
        End Function

        Function UpdatePIEntity(entity As BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long
            If CheckDuplicationPIEntityForNIF(entity.NIF, entity.entityId, entity.entityTypeId) > 0 Then
                ' fieldKey names the clashing field for the caller, and 0 is returned without
                ' saving.
                messageKey = "RecordAlreadyExists" : fieldKey = "NIF" : Return 0
            End If
            Dim id = DataHelper.Save("Entity", entity)
            ' An id of 0 from Save is reported as RecordNotFound.
            messageKey = If(id = 0, "RecordNotFound", "RecordSavedSuccessfully")
            Return id
        End Function

        ''' The new entity's first object bears its name and address.
        Function InsertEstablishment(entity As BLEntity, entityId As Long) As Long
            ' entityId comes in separately, since the saved id need not be on the entity object
            ' yet.
            Return DataHelper.Insert("Establishment", New BLEstablishment With {.entityId = entityId, .clientId = entity.clientId, .establishmentName = entity.entityName, .address = entity.address})
        End Function

        ''' Its objects go with it.
        Function DeletePIEntity(entityId As Long) As Long
            ' The objects are deleted before the entity; the returned count covers Entity rows
            ' only.
            DataHelper.Execute("DELETE FROM Establishment WHERE entityId = ?", entityId)
            Return DataHelper.Execute("DELETE FROM Entity WHERE entityId = ?", entityId)
        End Function

        Function GetEntityPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, sorting As String) As List(Of BLEntity)
            ' sorting is passed as the order column for DataHelper.Page.
            Return DataHelper.Page(Of BLEntity)("SELECT * FROM Entity WHERE entityName LIKE ?", pageIndex, pageSize, recordCount, sorting, DataHelper.Contains(filterCondition))
        End Function

        ''' The inspections of the entity's objects outside project projectId (a project is an entity too).
        Function CheckEntityInProject(entityId As Integer, projectId As Integer) As Long
            Return DataHelper.Scalar("SELECT count(*) FROM ScheduleView WHERE entityId = ? AND entityId <> ?", entityId, projectId)
        End Function

        ''' Entities of the type (its code) whose NIF (searchOption 1) or name contains searchText, after the rows shown.
        Function GetAllPIEntitiesNIFSelection(entityType As Char, searchText As String, searchOption As Integer, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEntity)
            ' Turns the row offset into a page number with integer division: 20 rows shown with
            ' pageSize 10 gives page 3; searchOption 1 searches NIF, any other value searches the
            ' name.
            Return DataHelper.Page(Of BLEntity)("SELECT e.* FROM Entity e JOIN EntityType t USING (EntityTypeId) WHERE t.EntityType = ? AND IFNULL(CASE ? WHEN 1 THEN NIF ELSE entityName END, '') LIKE ?",
                existingRecordCount \ pageSize + 1, pageSize, dataCount, "entityName", entityType.ToString(), searchOption, DataHelper.Contains(searchText))
        End Function

        ''' clientId and createdBy (0: as the entity has them) become the saved entity's.
        Private Shared Function Owned(entityId As Long, createdBy As Integer) As Long
            ' When the save failed, entityId is 0 and this update matches no row.
            If createdBy <> 0 Then DataHelper.Execute("UPDATE Entity SET createdBy = ? WHERE entityId = ?", createdBy, entityId)
            Return entityId
        End Function

        Function InsertPIEntity(entity As BLEntity, ByRef messageKey As String, ByRef fieldKey As String, createdBy As Integer, clientId As Integer) As Long
            ' clientId 0 keeps the entity's own clientId.
            If clientId <> 0 Then entity.clientId = clientId
            Return Owned(InsertPIEntity(entity, messageKey, fieldKey), createdBy)
        End Function

        Function UpdatePIEntity(entity As BLEntity, ByRef messageKey As String, ByRef fieldKey As String, createdBy As Integer, clientId As Integer) As Long
            If clientId <> 0 Then entity.clientId = clientId
            Return Owned(UpdatePIEntity(entity, messageKey, fieldKey), createdBy)
        End Function

        Function GetPIEntity(entityId As Long) As List(Of BLEntity)
            Return DataHelper.Query(Of BLEntity)("SELECT * FROM Entity WHERE entityId = ?", entityId)
        End Function

        ''' <summary>
        ''' The LEFT JOIN keeps entities with no matching type unless the condition tests t's
        ''' columns.
        ''' </summary>
        Private Const WithType = "SELECT e.* FROM Entity e LEFT JOIN EntityType t ON t.EntityTypeId = e.entityTypeId WHERE "

        ''' The entities the user may work on: all of his client's where IsAccessAllEntities is set, else those given to him (UserEntity).
        Function GetLoggedinUserClients(userId As Integer) As List(Of BLEntity)
            ' The user is joined by id, so an unknown userId gives no rows; IsAccessAllEntities is
            ' tested for truth, not compared with 1.
            Return DataHelper.Query(Of BLEntity)("SELECT e.* FROM Entity e JOIN Users u ON u.UserId = ? WHERE CASE WHEN u.IsAccessAllEntities THEN e.clientId = u.clientId ELSE e.entityId IN (SELECT EntityId FROM UserEntity WHERE UserId = u.UserId) END ORDER BY entityName", userId)
        End Function

        ''' pEntityType: the entity type's one-letter code (EntityType.EntityType).
        Function GetAllPIEntitiesByType(pEntityType As Char) As List(Of BLEntity)
            Return DataHelper.Query(Of BLEntity)(WithType & "t.EntityType = ? ORDER BY entityName", pEntityType.ToString())
        End Function

        Function GetAllPIEntitiesNameAndNIF(searchText As String) As List(Of BLEntity)
            ' Name and NIF are joined with a space, nulls made empty, so the text can hit either
            ' one.
            Return DataHelper.Query(Of BLEntity)("SELECT * FROM Entity WHERE ifnull(entityName, '') || ' ' || ifnull(NIF, '') LIKE ? ORDER BY entityName", DataHelper.Contains(searchText))
        End Function
    End Class
End Namespace
