Imports PI.Entity

Namespace PI.Business
    Partial Public Class BLLookup
        ''' The objects under parentId (0: top level) of the entity and type (each 0: any), but ObjectId; isShowParentObject adds the parent itself.
        Function GetAllSubObjectPartialView(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ObjectId As Long?, ObjectType As Integer, isShowParentObject As Boolean?, ByRef recordCount As Long) As List(Of Establishment)
            Return DataHelper.Page(Of Establishment)("SELECT * FROM Establishment WHERE clientId = ? AND verticalId = ? AND ? IN (0, entityId) AND (IFNULL(parentId, 0) = ? OR (? AND establishmentId = ?)) AND ? IN (0, objectTypeId) AND establishmentId <> ? AND IFNULL(establishmentName, '') LIKE ? ORDER BY establishmentName",
                pageIndex, pageSize, recordCount, Nothing, clientId, verticalId, entityId, parentId, If(isShowParentObject, False), parentId, ObjectType, If(ObjectId, 0), DataHelper.Contains(filterCondition))
        End Function

        Function GetAllParentObjectPartialView(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ObjectId As Long?, ObjectType As Integer, isShowParentObject As Boolean?, ByRef recordCount As Long) As List(Of Establishment)
            Return GetAllSubObjectPartialView(clientId, languageId, verticalId, userId, 0, parentId, filterCondition, pageSize, pageIndex, ObjectId, ObjectType, isShowParentObject, recordCount)
        End Function

        ''' The objects under parentId of the type (0: any), but ObjectID, with no inspection in the project (0: none at all).
        Function GetUnScheduledObjects(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, ProjectID As Long, parentId As Long, filterCondition As String, ByRef recordCount As Long, ObjectID As Long?, objectTypeId As Integer) As List(Of Establishment)
            GetUnScheduledObjects = DataHelper.Query(Of Establishment)("SELECT * FROM Establishment WHERE clientId = ? AND verticalId = ? AND IFNULL(parentId, 0) = ? AND ? IN (0, objectTypeId) AND establishmentId <> ? AND IFNULL(establishmentName, '') LIKE ? AND establishmentId NOT IN " &
                "(SELECT establishmentId FROM Schedule WHERE establishmentId NOT NULL AND (? = 0 OR scheduleId IN (SELECT AgendamentorId FROM ProjectServiceExecution WHERE ProjectId = ?))) ORDER BY establishmentName",
                clientId, verticalId, parentId, objectTypeId, If(ObjectID, 0), DataHelper.Contains(filterCondition), ProjectID, ProjectID)
            recordCount = GetUnScheduledObjects.Count
        End Function
    End Class
End Namespace
