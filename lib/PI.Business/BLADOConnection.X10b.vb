Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    Partial Public Class BLADOConnection
        ''' Each attributes family's table, key, name and code (unique within the client) columns.
        Private Shared ReadOnly FamilyTables As String() = {"", "Entity entityId entityName entityCode", "Establishment establishmentId establishmentName establishmentCode", "AssetMaster AssetMasterId Description SerialNumber"}

        Private Shared Function Families(family As Integer) As String()
            Return FamilyTables(family).Split(" "c)
        End Function

        Private Const FamilyAttributes = "AttributeName IN (SELECT AttributeName FROM DynamicAttributeConfig WHERE ClientId = ? AND ObjectTypeId = ?)"

        ''' Saves the client's record of the family from key/value pairs: keys naming a column of its table fill its row (new while the key is 0),
        ''' the others are attributes configured for attFamily; 0 where its code is another record's or the client has no record of its id.
        Friend Shared Function SaveRecord(family As Integer, attFamily As Integer, clientId As Integer, verticalId As Integer, userId As Integer, values As List(Of CustomDictionary), attributesFamilyId As Long, objectGroupId As Long) As Long
            Dim table = Families(family)
            Dim valueOf = Function(name As String) values.Where(Function(pair) pair.Key.Equals(name, StringComparison.OrdinalIgnoreCase)).Select(Function(pair) If(pair.Value = "", Nothing, pair.Value)).FirstOrDefault()
            Dim id = CLng(Val(valueOf(table(1))))
            If valueOf(table(3)) IsNot Nothing AndAlso DataHelper.Scalar("SELECT count(*) FROM " & table(0) & " WHERE clientId = ? AND " & table(3) & " = ? AND " & table(1) & " <> ?", clientId, valueOf(table(3)), id) > 0 Then Return 0
            Dim fields As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For Each column In DataHelper.Table("SELECT name FROM pragma_table_info(?) WHERE pk = 0", table(0)).Rows.Cast(Of DataRow).Select(Function(row) CStr(row(0)))
                If values.Any(Function(pair) pair.Key.Equals(column, StringComparison.OrdinalIgnoreCase)) Then fields(column) = valueOf(column)
            Next
            fields("clientId") = clientId : fields("verticalId") = verticalId
            If id = 0 Then
                id = DataHelper.Scalar("INSERT INTO " & table(0) & " (" & String.Join(", ", fields.Keys) & ") VALUES (" & String.Join(", ", fields.Keys.Select(Function(column) "?")) & "); SELECT last_insert_rowid()", fields.Values.ToArray())
            ElseIf DataHelper.Execute("UPDATE " & table(0) & " SET " & String.Join(", ", fields.Keys.Select(Function(column) column & " = ?")) & " WHERE " & table(1) & " = ? AND clientId = ?", fields.Values.Concat({id, clientId}).ToArray()) = 0 Then
                Return 0
            End If
            For Each pair In values
                DataHelper.Execute("INSERT OR REPLACE INTO DynamicAttributes (ClientId, VerticalId, ObjectId, AttributeName, AttributeValue, UpdatedBy) SELECT DISTINCT ?, ?, ?, AttributeName, ?, ? FROM DynamicAttributeConfig " &
                    "WHERE ClientId = ? AND ObjectTypeId = ? AND AttributesFamilyId IN (0, ?) AND ObjectGroupId IN (0, ?) AND AttributeName = ?", clientId, verticalId, id, pair.Value, userId, clientId, attFamily, attributesFamilyId, objectGroupId, pair.Key)
            Next
            Return id
        End Function

        ''' The client's record of the family, its columns and its attributes configured for attFamily by name; Nothing where none.
        Friend Shared Function Record(family As Integer, attFamily As Integer, clientId As Integer, id As Long) As Dictionary(Of String, Object)
            Dim table = Families(family)
            Dim values = BLAssets.AsDictionaries(DataHelper.Table("SELECT * FROM " & table(0) & " WHERE " & table(1) & " = ? AND clientId = ?", id, clientId)).FirstOrDefault()
            If values IsNot Nothing Then DataHelper.Query(Of CustomDictionary)("SELECT AttributeName AS ""Key"", AttributeValue AS ""Value"" FROM DynamicAttributes WHERE ClientId = ? AND ObjectId = ? AND " & FamilyAttributes, clientId, id, clientId, attFamily).ForEach(Sub(pair) values(pair.Key) = pair.Value)
            Return values
        End Function

        ''' Deletes the client's record of the family with its attributes; returns the rows deleted.
        Friend Shared Function DeleteRecord(family As Integer, clientId As Integer, id As Long) As Integer
            Dim table = Families(family)
            DeleteRecord = DataHelper.Execute("DELETE FROM " & table(0) & " WHERE " & table(1) & " = ? AND clientId = ?", id, clientId)
            If DeleteRecord > 0 Then DataHelper.Execute("DELETE FROM DynamicAttributes WHERE ClientId = ? AND ObjectId = ? AND " & FamilyAttributes, clientId, id, clientId, family)
        End Function

        Function SaveAttributeValues(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, lstAttributeValues As List(Of CustomDictionary), attributesFamilyId As Long, objectGroupId As Long) As Long
            Return SaveRecord(attFamily, attFamily, clientId, verticalId, 0, lstAttributeValues, attributesFamilyId, objectGroupId)
        End Function

        ''' The client's records of the family whose name or code contains filterWhere.
        Function GetAttributeValuesPaging(clientId As Integer, languageId As Integer, verticalId As Integer, filterWhere As String, attFamily As Integer, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Dim table = Families(attFamily)
            Return TablePage("SELECT * FROM " & table(0) & " WHERE clientId = ? AND ifnull(" & table(2) & ", '') || ' ' || ifnull(" & table(3) & ", '') LIKE ? ORDER BY " & table(2), pageIndex, pageSize, recordCount, clientId, DataHelper.Contains(filterWhere))
        End Function

        Function GetAttributeValuesbyId(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, id As Long, attributesFamilyId As Long, objectGroupId As Long) As Dictionary(Of String, Object)
            Return Record(attFamily, attFamily, clientId, id)
        End Function

        Function DeleteAttributeValue(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, id As Long, attributesFamilyId As Long) As Integer
            Return DeleteRecord(attFamily, clientId, id)
        End Function

        ''' The attributes of the family (its code) for the task type and product (0: every one); includeCommon adds those of every task type.
        Function GetTaskAttributeList(clientId As Integer, languageId As Integer, verticalId As Integer, taskType As Integer, productId As Integer, attributeCode As String, includeCommon As Boolean) As AttributeList
            Return New AttributeList With {.lstAttribute = DataHelper.Query(Of Attribute)(BLAttributes.Attributes & "(TaskTypeId = ? OR ? AND TaskTypeId = 0) AND ProductId IN (0, ?) ORDER BY SortOrder, DynamicAttributeConfigId",
                clientId, verticalId, languageId, CInt([Enum].Parse(GetType(AttributeFamily), attributeCode)), 0, taskType, includeCommon, productId)}
        End Function

        ''' The values of the client's internal table parentId (the one with id ID where not 0) whose description contains the filter.
        Function GetAllInternalTableValuesList(clientId As Integer, languageId As Integer, verticalId As Integer, parentId As Long, id As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of Lookup)
            Return LookupPage(Of Lookup)("SELECT ID AS Id, Description AS Name, Description, Code AS SubDescription FROM InternalTables WHERE ClientId = ? AND ParentId = ? AND ? IN (0, ID) AND ifnull(Description, '') LIKE ?",
                pageIndex, pageSize, recordCount, "Name", clientId, parentId, id, DataHelper.Contains(filterCondition))
        End Function

        ''' The client's entities (those given the user, isUserEntity 1) whose name, code or NIF contains the filter.
        Function GetAllEntity(clientId As Integer, languageId As Integer, verticalId As Integer, isUserEntity As Integer, userId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, orgHierarchyId As Long, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT * FROM Entity WHERE clientId = ? AND (? = 0 OR entityId IN (SELECT EntityId FROM UserEntity WHERE UserId = ?)) AND ifnull(entityName, '') || ' ' || ifnull(entityCode, '') || ' ' || ifnull(NIF, '') LIKE ? ORDER BY entityName",
                pageIndex, pageSize, recordCount, clientId, isUserEntity, userId, DataHelper.Contains(filterCondition))
        End Function

        ''' The client's objects of the entity, type and id (0: any), those given the user (isUserEstablishment 1), inspected between the dates (empty: no date filter), whose name or code contains the filter.
        Private Shared Function ObjectPage(clientId As Integer, isUserEstablishment As Integer, userId As Long, entityId As Long, objectTypeId As Integer, objectId As Long, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT o.*, e.entityName FROM Establishment o LEFT JOIN Entity e ON e.entityId = o.entityId WHERE o.clientId = ? AND ? IN (0, o.entityId) AND ? IN (0, o.objectTypeId) AND ? IN (0, o.establishmentId) " &
                "AND (? = 0 OR o.establishmentId IN (SELECT EstablishmentId FROM UserEstablishment WHERE UserId = ?)) AND (ifnull(?, '') || ifnull(?, '') = '' OR EXISTS (SELECT 1 FROM Schedule s WHERE s.establishmentId = o.establishmentId " &
                "AND date(s.scheduleDate) BETWEEN date(ifnull(nullif(?, ''), '0001-01-01')) AND date(ifnull(nullif(?, ''), '9999-12-31')))) AND ifnull(o.establishmentName, '') || ' ' || ifnull(o.establishmentCode, '') LIKE ? ORDER BY o.establishmentName",
                pageIndex, pageSize, recordCount, clientId, entityId, objectTypeId, objectId, isUserEstablishment, userId, startDate, endDate, startDate, endDate, DataHelper.Contains(filterCondition))
        End Function

        Function GetAllObject(clientId As Integer, languageId As Integer, verticalId As Integer, isUserEstablishment As Integer, userId As Long, entityId As Long, objectId As Long, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, organisationId As Long) As DataTable
            Return ObjectPage(clientId, isUserEstablishment, userId, entityId, 0, objectId, startDate, endDate, filterCondition, pageSize, pageIndex, recordCount)
        End Function

        ''' The page of objects: the object attributes configured (for the object group named objectGroupCode too) as JSON, the objects' columns, their attribute values, contacts and transfers.
        Function GetAllObjectStaticDynamic(clientId As Integer, languageId As Integer, verticalId As Integer, isUserEstablishment As Integer, userId As Long, entityId As Long, objectTypeId As Integer, objectId As Long, startDate As String, endDate As String, objectGroupCode As String,
                                           filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As Tuple(Of String, List(Of Dictionary(Of String, Object)), List(Of Dictionary(Of String, Object)), List(Of Contacts), List(Of Transfers))
            Dim objects = ObjectPage(clientId, isUserEstablishment, userId, entityId, objectTypeId, objectId, startDate, endDate, filterCondition, pageSize, pageIndex, recordCount)
            Dim ids = Newtonsoft.Json.JsonConvert.SerializeObject(objects.Rows.Cast(Of DataRow).Select(Function(row) row("establishmentId")))
            Return Tuple.Create(Newtonsoft.Json.JsonConvert.SerializeObject(DataHelper.Query(Of Attribute)(BLAttributes.Attributes & "ObjectGroupId IN (0, (SELECT ID FROM ObjectGroup WHERE ClientId = ? AND Description = ?)) ORDER BY SortOrder",
                    clientId, verticalId, languageId, CInt(AttributeFamily.Object), 0, clientId, objectGroupCode)), BLAssets.AsDictionaries(objects),
                BLAssets.AsDictionaries(DataHelper.Table("SELECT ObjectId, AttributeName, AttributeValue FROM DynamicAttributes WHERE ClientId = ? AND ObjectId IN (SELECT value FROM json_each(?)) AND " & FamilyAttributes & " ORDER BY ObjectId, AttributeName", clientId, ids, clientId, CInt(AttributeFamily.Object))),
                DataHelper.Query(Of Contacts)("SELECT * FROM Contacts WHERE dbType = 'O' AND dbParentId IN (SELECT value FROM json_each(?)) ORDER BY dbContactName", ids),
                DataHelper.Query(Of Transfers)("SELECT * FROM Transfers WHERE EstablishmentId IN (SELECT value FROM json_each(?)) ORDER BY TransferDate", ids))
        End Function

        Function GetAllProject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, scheduleId As Integer, onlyUserProjects As Boolean, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return GetAllProject(clientId, languageId, verticalId, userId, scheduleId, onlyUserProjects, startDate, endDate, filterCondition, pageSize, pageIndex, recordCount, 0)
        End Function

        ''' The inspections of the technicians in the user's groups dated between the dates (empty: open), whose code or object name contains the filter; newest first.
        Function GetUserGroupInspectionsList(clientId As Integer, verticalId As Integer, userId As Integer, startDate As String, endDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT s.*, o.establishmentName FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE s.clientId = ? AND s.verticalId = ? AND s.inspectorId IN (SELECT UserId FROM UserGroupUsers WHERE UserGroupId IN (SELECT UserGroupId FROM UserGroupUsers WHERE UserId = ?)) " &
                "AND date(s.scheduleDate) BETWEEN date(ifnull(nullif(?, ''), '0001-01-01')) AND date(ifnull(nullif(?, ''), '9999-12-31')) AND ifnull(s.scheduleCode, '') || ' ' || ifnull(o.establishmentName, '') LIKE ? ORDER BY s.scheduleDate DESC, s.scheduleId DESC",
                pageIndex, pageSize, recordCount, clientId, verticalId, userId, startDate, endDate, DataHelper.Contains(filterCondition))
        End Function
    End Class
End Namespace
