Imports PI.Entity

Namespace PI.Business
    Partial Public Class BLLookup
        ''' A page of the client's entities of the vertical (entityId 0: all, else that one) whose code or name contains the filter, of those the user may see (all, or those given to him).
        Function GetEntityListPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.Entity)
            Return DataHelper.Page(Of PI.Entity.Entity)("SELECT * FROM Entity WHERE clientId = ? AND ? IN (0, verticalId) AND ? IN (0, entityId) AND ifnull(entityCode, '') || ' ' || ifnull(entityName, '') LIKE ? " &
                "AND ((SELECT IsAccessAllEntities FROM Users WHERE UserId = ?) OR entityId IN (SELECT EntityId FROM UserEntity WHERE UserId = ?))", pageIndex, pageSize, recordCount, "entityName",
                clientId, verticalId, entityId, DataHelper.Contains(filterCondition), userId, userId)
        End Function

        ''' parentId: the parents' ids, comma-separated.
        Function GetAllLookUpItemsForMultipleParent(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As Lookup.LookupTypes, parentId As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of Lookup)
            Return GetAllLookUpItems(clientId, languageId, verticalId, userId, lookUpType, 0, 0, filterCondition, pageSize, pageIndex, recordCount, "", parentId)
        End Function
    End Class
End Namespace
