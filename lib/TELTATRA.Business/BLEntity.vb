Namespace TELTATRA.Business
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
            Return DataHelper.Scalar("SELECT count(*) FROM Entity WHERE NIF = ? AND entityId <> ? AND entityTypeId = ?", entityNIF, entityId, entityTypeId)
        End Function

        Function InsertPIEntity(entity As BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long
            entity.entityId = 0
            Return UpdatePIEntity(entity, messageKey, fieldKey)
        End Function

        Function UpdatePIEntity(entity As BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long
            If CheckDuplicationPIEntityForNIF(entity.NIF, entity.entityId, entity.entityTypeId) > 0 Then
                messageKey = "RecordAlreadyExists" : fieldKey = "NIF" : Return 0
            End If
            Dim id = DataHelper.Save("Entity", entity)
            messageKey = If(id = 0, "RecordNotFound", "RecordSavedSuccessfully")
            Return id
        End Function

        ''' The new entity's first object bears its name and address.
        Function InsertEstablishment(entity As BLEntity, entityId As Long) As Long
            Return DataHelper.Insert("Establishment", New BLEstablishment With {.entityId = entityId, .clientId = entity.clientId, .establishmentName = entity.entityName, .address = entity.address})
        End Function

        ''' Its objects go with it.
        Function DeletePIEntity(entityId As Long) As Long
            DataHelper.Execute("DELETE FROM Establishment WHERE entityId = ?", entityId)
            Return DataHelper.Execute("DELETE FROM Entity WHERE entityId = ?", entityId)
        End Function

        Function GetEntityPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, sorting As String) As List(Of BLEntity)
            Return DataHelper.Page(Of BLEntity)("SELECT * FROM Entity WHERE entityName LIKE ?", pageIndex, pageSize, recordCount, sorting, DataHelper.Contains(filterCondition))
        End Function

        ''' The inspections of the entity's objects outside project projectId (a project is an entity too).
        Function CheckEntityInProject(entityId As Integer, projectId As Integer) As Long
            Return DataHelper.Scalar("SELECT count(*) FROM ScheduleView WHERE entityId = ? AND entityId <> ?", entityId, projectId)
        End Function

        ''' Entities of the type (its code) whose NIF (searchOption 1) or name contains searchText, after the rows shown.
        Function GetAllPIEntitiesNIFSelection(entityType As Char, searchText As String, searchOption As Integer, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEntity)
            Return DataHelper.Page(Of BLEntity)("SELECT e.* FROM Entity e JOIN EntityType t USING (EntityTypeId) WHERE t.EntityType = ? AND IFNULL(CASE ? WHEN 1 THEN NIF ELSE entityName END, '') LIKE ?",
                existingRecordCount \ pageSize + 1, pageSize, dataCount, "entityName", entityType.ToString(), searchOption, DataHelper.Contains(searchText))
        End Function
    End Class
End Namespace
