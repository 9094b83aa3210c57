Namespace PI.Business
    Partial Public Class BLLookup
        ''' The client's objects; a project, parent or object type other than 0 narrows them.
        Function GetLookUpObjects(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional objectTypeId As Integer = 0) As List(Of PI.Entity.ObjectLookup)
            Return DataHelper.Page(Of PI.Entity.ObjectLookup)("SELECT establishmentId AS ObjectId, establishmentCode AS ObjectCode, establishmentName AS ObjectName, entityId AS EntityId FROM Establishment " &
                "WHERE clientId = ? AND ? IN (0, entityId) AND ? IN (0, parentId) AND ? IN (0, objectTypeId) AND ifnull(establishmentName, '') LIKE ?", pageIndex, pageSize, recordCount, "ObjectName", clientId, projectId, parentId, objectTypeId, DataHelper.Contains(filterCondition))
        End Function

        ''' The project's objects but objectId; showParentObject: only top objects; productId: those inspected for one of these products (comma list).
        Function GetAllObjectPartialView(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, objectId As Long, objectTypeId As Integer, showParentObject As Boolean, ByRef recordCount As Long, productId As String) As List(Of PI.Entity.Establishment)
            Return DataHelper.Page(Of PI.Entity.Establishment)("SELECT * FROM Establishment o WHERE clientId = ? AND ? IN (0, entityId) AND establishmentId <> ? AND ? IN (0, objectTypeId) AND NOT (? AND ifnull(parentId, 0) <> 0) AND ifnull(establishmentName, '') LIKE ? " &
                "AND (ifnull(?, '') = '' OR EXISTS (SELECT 1 FROM Schedule s WHERE s.establishmentId = o.establishmentId AND ',' || ? || ',' LIKE '%,' || s.productId || ',%'))", pageIndex, pageSize, recordCount, "establishmentName",
                clientId, entityId, objectId, objectTypeId, showParentObject, DataHelper.Contains(filterCondition), productId, productId)
        End Function

        ''' The items of the lookup type.
        Function GetLookUpDataItems(lookUpId As Integer) As List(Of PI.Entity.Lookup)
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT * FROM Lookup WHERE LookupType = ? ORDER BY Name, Id", lookUpId)
        End Function
    End Class
End Namespace
