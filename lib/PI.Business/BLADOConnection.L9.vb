Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    Partial Public Class BLADOConnection
        Private Shared Function LookupPage(Of T As New)(sql As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Long, sorting As String, ParamArray values As Object()) As List(Of T)
            Dim count As Integer
            LookupPage = DataHelper.Page(Of T)(sql, pageIndex, pageSize, count, sorting, values)
            recordCount = count
        End Function

        ''' The client's entities whose name, code or NIF contains the filter.
        Function GetCustomEntityLookupPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of EntityLookup)
            Dim pattern = DataHelper.Contains(filterCondition)
            Return LookupPage(Of EntityLookup)("SELECT entityId, entityCode, entityName, NIF FROM Entity WHERE clientId = ? AND verticalId = ? AND (entityName LIKE ? OR entityCode LIKE ? OR NIF LIKE ?)", pageIndex, pageSize, recordCount, "entityName", clientId, verticalId, pattern, pattern, pattern)
        End Function

        ''' The client's objects of the entity and project (0: any) whose name or code contains the filter.
        Function GetCustomObjectLookupPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Integer, projectId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of ObjectLookup)
            Dim pattern = DataHelper.Contains(filterCondition)
            Return LookupPage(Of ObjectLookup)("SELECT o.establishmentId AS ObjectId, o.establishmentCode AS ObjectCode, o.establishmentName AS ObjectName, o.entityId AS EntityId, e.entityName AS EntityName, o.address AS Address, e.NIF FROM Establishment o LEFT JOIN Entity e ON e.entityId = o.entityId " &
                "WHERE o.clientId = ? AND ? IN (0, o.entityId) AND ? IN (0, o.entityId) AND (ifnull(o.establishmentName, '') LIKE ? OR o.establishmentCode LIKE ?)", pageIndex, pageSize, recordCount, "ObjectName", clientId, entityId, projectId, pattern, pattern)
        End Function

        ''' The client's projects the user is technician, commercial manager or creator of, dated within the dates given (empty: open), with an inspection of the product (0: any).
        Function GetAllProjectList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, productId As Integer, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of Project)
            Return LookupPage(Of Project)("SELECT * FROM Entity WHERE clientId = ? AND ? IN (TechnicoId, GestorCommertialId, createdBy) AND (? = '' OR date(ProjectDate) >= date(?)) AND (? = '' OR date(ProjectDate) <= date(?)) AND entityName LIKE ? " &
                "AND (? = 0 OR entityId IN (SELECT o.entityId FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE s.productId = ?))", pageIndex, pageSize, recordCount, "ProjectDate DESC",
                clientId, userId, If(startDate, ""), startDate, If(endDate, ""), endDate, DataHelper.Contains(filterCondition), productId, productId)
        End Function

        ''' The entity's identifying values (name, NIF, address), Nothing where the client has no such entity.
        Function GetAttributeValuesbyEntityId(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As AttributeFamily, entityId As Long) As ObjectLookup
            Return DataHelper.QueryFirst(Of ObjectLookup)("SELECT entityId AS EntityId, entityName AS EntityName, NIF, address AS Address FROM Entity WHERE entityId = ? AND clientId = ?", entityId, clientId)
        End Function
    End Class
End Namespace
