Namespace TELTATRA.Business
    Partial Public Class BLEntity
        Private Const WithType = "SELECT e.* FROM Entity e LEFT JOIN EntityType t ON t.EntityTypeId = e.entityTypeId WHERE "

        ''' The entities the user may work on: all of his client's where IsAccessAllEntities is set, else those given to him (UserEntity).
        Function GetLoggedinUserClients(userId As Integer) As List(Of BLEntity)
            Return DataHelper.Query(Of BLEntity)("SELECT e.* FROM Entity e JOIN Users u ON u.UserId = ? WHERE CASE WHEN u.IsAccessAllEntities THEN e.clientId = u.clientId ELSE e.entityId IN (SELECT EntityId FROM UserEntity WHERE UserId = u.UserId) END ORDER BY entityName", userId)
        End Function

        ''' pEntityType: the entity type's one-letter code (EntityType.EntityType).
        Function GetAllPIEntitiesByType(pEntityType As Char) As List(Of BLEntity)
            Return DataHelper.Query(Of BLEntity)(WithType & "t.EntityType = ? ORDER BY entityName", pEntityType.ToString())
        End Function

        Function GetAllPIEntitiesNameAndNIF(searchText As String) As List(Of BLEntity)
            Return DataHelper.Query(Of BLEntity)("SELECT * FROM Entity WHERE ifnull(entityName, '') || ' ' || ifnull(NIF, '') LIKE ? ORDER BY entityName", DataHelper.Contains(searchText))
        End Function
    End Class
End Namespace
