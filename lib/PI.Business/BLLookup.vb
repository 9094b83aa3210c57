Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    Partial Public Class BLLookup
        ''' The items of the lookup type in the client's vertical and language (table Lookup: Description the text, SubDescription the code).
        Function GetAllLookUpItems(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As Lookup.LookupTypes) As List(Of Lookup)
            ' The lookup type is passed as its integer value; rows come in Id order.
            Return DataHelper.Query(Of Lookup)("SELECT * FROM Lookup WHERE LookupType = ? AND ClientId = ? AND VerticalId = ? AND LanguageId = ? ORDER BY Id", CInt(lookUpType), clientId, verticalId, languageId)
        End Function

        ''' The client's objects; a project, parent or object type other than 0 narrows them.
        Function GetLookUpObjects(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, projectId As Long, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, Optional objectTypeId As Integer = 0) As List(Of PI.Entity.ObjectLookup)
            ' Each "? IN (0, column)" test passes every row when the argument is 0, otherwise it
            ' needs equality. For example, projectId 0 with parentId 7 keeps only the children of
            ' 7 in any entity. ifnull makes NULL names compare as ''.
            Return DataHelper.Page(Of PI.Entity.ObjectLookup)("SELECT establishmentId AS ObjectId, establishmentCode AS ObjectCode, establishmentName AS ObjectName, entityId AS EntityId FROM Establishment " &
                "WHERE clientId = ? AND ? IN (0, entityId) AND ? IN (0, parentId) AND ? IN (0, objectTypeId) AND ifnull(establishmentName, '') LIKE ?", pageIndex, pageSize, recordCount, "ObjectName", clientId, projectId, parentId, objectTypeId, DataHelper.Contains(filterCondition))
        End Function

        ''' The project's objects but objectId; showParentObject: only top objects; productId: those inspected for one of these products (comma list).
        Function GetAllObjectPartialView(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, objectId As Long, objectTypeId As Integer, showParentObject As Boolean, ByRef recordCount As Long, productId As String) As List(Of PI.Entity.Establishment)
            ' With showParentObject True, "NOT (? AND parentId <> 0)" drops every row that has a
            ' parent. The product list is wrapped in commas and tested with LIKE '%,id,%', so
            ' "3,12" matches products 3 and 12 but not 1 or 2. An empty or Nothing list skips that
            ' test. productId is passed twice because two placeholders need it.
            Return DataHelper.Page(Of PI.Entity.Establishment)("SELECT * FROM Establishment o WHERE clientId = ? AND ? IN (0, entityId) AND establishmentId <> ? AND ? IN (0, objectTypeId) AND NOT (? AND ifnull(parentId, 0) <> 0) AND ifnull(establishmentName, '') LIKE ? " &
                "AND (ifnull(?, '') = '' OR EXISTS (SELECT 1 FROM Schedule s WHERE s.establishmentId = o.establishmentId AND ',' || ? || ',' LIKE '%,' || s.productId || ',%'))", pageIndex, pageSize, recordCount, "establishmentName",
                clientId, entityId, objectId, objectTypeId, showParentObject, DataHelper.Contains(filterCondition), productId, productId)
        End Function

        ''' The items of the lookup type.
        Function GetLookUpDataItems(lookUpId As Integer) As List(Of PI.Entity.Lookup)
            ' Not narrowed by client, vertical or language; rows are ordered by Name, then Id.
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT * FROM Lookup WHERE LookupType = ? ORDER BY Name, Id", lookUpId)
        End Function

        ''' <summary>
        ''' DataHelper.Page fills an Integer count, which is then widened into the caller's Long.
        ''' Every caller's page is sorted by Description.
        ''' </summary>
        Private Shared Function AssetPage(Of T As New)(sql As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Long, ParamArray values As Object()) As List(Of T)
            Dim count As Integer
            AssetPage = DataHelper.Page(Of T)(sql, pageIndex, pageSize, count, "Description", values)
            recordCount = count
        End Function

        ''' Templates only where isIncludeTemplate is 1; product (parentId) and object 0: any.
        Function GetAllCustomChecklist(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Integer, isIncludeTemplate As Short, objectId As Long) As List(Of Checklist)
            ' isIncludeTemplate 1 keeps templates; any other value drops rows whose IsTemplate is
            ' set, and NULL counts as not a template. parentId and objectId each skip their
            ' subquery when 0, otherwise they need a link in ChecklistManagement or
            ' ObjectChecklistSettings. Both filters can apply together.
            Return DataHelper.Query(Of Checklist)("SELECT * FROM Checklist WHERE clientId = ? AND (? = 1 OR NOT ifnull(IsTemplate, 0)) AND (? = 0 OR checklistId IN (SELECT ChecklistId FROM ChecklistManagement WHERE ProductId = ?)) " &
                "AND (? = 0 OR checklistId IN (SELECT ChecklistID FROM ObjectChecklistSettings WHERE ObjectID = ?)) ORDER BY checklistName", clientId, isIncludeTemplate, parentId, parentId, objectId, objectId)
        End Function

        ''' parentId: the sub-object whose parent object is wanted.
        Function GetParentObjectBySubObject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Integer) As List(Of Establishment)
            ' Self-join: s is the given sub-object and p the row its parentId points to. The
            ' client is checked on the parent. A top-level object or an unknown id yields an empty
            ' list.
            Return DataHelper.Query(Of Establishment)("SELECT p.* FROM Establishment p JOIN Establishment s ON s.parentId = p.establishmentId WHERE s.establishmentId = ? AND p.clientId = ?", parentId, clientId)
        End Function

        ''' The entities (contracts) of the asset category (parentId, 0: any).
        Function GetAllAssetCategoryEntitiesPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of AssetCategoryEntities)
            ' The filter text is matched against the entity's name, not the category description,
            ' and parentId selects one category.
            Return AssetPage(Of AssetCategoryEntities)("SELECT c.AssetCategoryId, c.Description, e.entityId AS EntityId, e.entityName AS EntityName FROM AssetCategory c JOIN Entity e ON e.entityId = c.EntityId WHERE c.ClientId = ? AND ? IN (0, c.AssetCategoryId) AND e.entityName LIKE ?",
                pageIndex, pageSize, recordCount, clientId, parentId, DataHelper.Contains(filterCondition))
        End Function

        ''' The asset categories of the contract entity (parentId, 0: any).
        Function GetAllAssetCategoryContractsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of AssetCategory)
            ' parentId is compared with EntityId; 0 keeps every entity.
            Return AssetPage(Of AssetCategory)("SELECT * FROM AssetCategory WHERE ClientId = ? AND ? IN (0, EntityId) AND Description LIKE ?", pageIndex, pageSize, recordCount, clientId, parentId, DataHelper.Contains(filterCondition))
        End Function

        Function GetAllAssetBrandContractsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of Brand)
            ' Same pattern as the categories: parentId against EntityId, filter on Description.
            Return AssetPage(Of Brand)("SELECT * FROM Brand WHERE ClientId = ? AND ? IN (0, EntityId) AND Description LIKE ?", pageIndex, pageSize, recordCount, clientId, parentId, DataHelper.Contains(filterCondition))
        End Function

        Function GetAllAssetMasterPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of AssetMaster)
            ' Same pattern: parentId 0 means any entity.
            Return AssetPage(Of AssetMaster)("SELECT * FROM AssetMaster WHERE ClientId = ? AND ? IN (0, EntityId) AND Description LIKE ?", pageIndex, pageSize, recordCount, clientId, parentId, DataHelper.Contains(filterCondition))
        End Function

        ''' The contracts covering assets of the entity (parentId, 0: any).
        Function GetAllContractAssetsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of ContractAssets)
            ' With parentId not 0, a contract is kept only where some AssetMaster of that entity
            ' refers to it through ContractAssetsId. parentId is passed twice because two
            ' placeholders need it.
            Return AssetPage(Of ContractAssets)("SELECT * FROM ContractAssets WHERE ClientId = ? AND (? = 0 OR ID IN (SELECT ContractAssetsId FROM AssetMaster WHERE EntityId = ?)) AND Description LIKE ?", pageIndex, pageSize, recordCount, clientId, parentId, parentId, DataHelper.Contains(filterCondition))
        End Function

        Function GetLookUpGroupByColumns(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, listCode As String) As List(Of PI.Entity.Lookup)
            ' Ids are 1-based positions in the order ListColumns returns, e.g. columns A, B give
            ' Id 1 A and Id 2 B.
            Return TELTATRA.Business.BLDynamicList.ListColumns(listCode).Select(Function(column, index) New PI.Entity.Lookup With {.Id = index + 1, .Name = column}).ToList()
        End Function

        ''' Every column of each list ListSettings.ListType names.
        Function GetListSettingsColumns() As List(Of ListSettingsType)
            ' One row per enum name and column, with the enum name itself as ListCode.
            Return [Enum].GetNames(GetType(ListSettings.ListType)).SelectMany(Function(listCode) TELTATRA.Business.BLDynamicList.ListColumns(listCode).Select(Function(column) New ListSettingsType With {.ListCode = listCode, .ColumnName = column})).ToList()
        End Function

        ''' The user's saved filters of the list ("": of every list): Id the filter, Name its list.
        Function GetMyfavoriteFilter(clientId As Integer, verticalId As Integer, userId As Integer, listCode As String) As List(Of PI.Entity.Lookup)
            ' If(listCode, "") makes Nothing act like "", and '' IN ('', ListCode) is true for
            ' every row.
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT ListsFilterId AS Id, ListCode AS Name FROM ListsFilter WHERE ClientId = ? AND VerticalId = ? AND UserId = ? AND ? IN ('', ListCode) ORDER BY ListsFilterId", clientId, verticalId, userId, If(listCode, ""))
        End Function

        ''' The client's users in the vertical whose designation shows in the given type; parentId (unless 0) picks one designation.
        Function GetAllLookUpFunctionalUsers(clientId As Integer, languageId As Integer, verticalId As Integer, parentId As Integer, type As PI.Entity.Designation.ShowInTypes) As List(Of PI.Entity.Lookup)
            ' ShowIn is searched with LIKE for the type's name, and NULL counts as ''. Name falls
            ' back to UserName where EmployeeName is NULL. parentId is passed twice because two
            ' placeholders need it.
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT u.UserId AS Id, ifnull(u.EmployeeName, u.UserName) AS Name FROM Users u JOIN Designation d ON d.DesignationId = u.DesignationId " &
                "WHERE u.clientId = ? AND u.verticalId = ? AND (? = 0 OR u.DesignationId = ?) AND ifnull(d.ShowIn, '') LIKE ? ORDER BY Name", clientId, verticalId, parentId, parentId, DataHelper.Contains(type.ToString()))
        End Function

        ''' The client's commission plans of the year and quarter (empty: every quarter) in the language.
        Function GetAllLookupCommissionPlans(clientId As Integer, languageId As Integer, verticalId As Integer, year As Integer, quarter As String) As List(Of PI.Entity.Lookup)
            ' ifnull(?, '') IN ('', Quarter): Nothing or "" matches every quarter, while "Q2"
            ' keeps only rows whose Quarter is "Q2".
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT CommissionPlanId AS Id, Description AS Name FROM CommissionPlan WHERE ClientId = ? AND LanguageId = ? AND VerticalId = ? AND Year = ? AND ifnull(?, '') IN ('', Quarter) ORDER BY Description",
                clientId, languageId, verticalId, year, quarter)
        End Function

        ''' A page of the lookup type's items under parentId and parentId1 (0: any) and under one of parentsIDs (comma-separated; empty: any), by sorting (empty: Description).
        Function GetAllLookUpItems(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As Lookup.LookupTypes, parentId As Long, parentId1 As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, sorting As String, parentsIDs As String) As List(Of Lookup)
            Dim rowCount As Integer
            ' All filters combine with AND. Empty sorting falls back to Description. parentsIDs
            ' uses the comma-wrapped LIKE test, so "4,9" keeps ParentId 4 or 9 and an empty list
            ' keeps all. A parentId of 0 or a parentId1 of 0 skips its own test.
            GetAllLookUpItems = DataHelper.Page(Of Lookup)("SELECT * FROM Lookup WHERE LookupType = ? AND ClientId = ? AND VerticalId = ? AND LanguageId = ? AND ? IN (0, ParentId) AND ? IN (0, ParentId1) AND (ifnull(?, '') = '' OR ',' || ? || ',' LIKE '%,' || ParentId || ',%') AND ifnull(Description, '') LIKE ?",
                pageIndex, pageSize, rowCount, If(String.IsNullOrEmpty(sorting), "Description", sorting), CInt(lookUpType), clientId, verticalId, languageId, parentId, parentId1, parentsIDs, parentsIDs, DataHelper.Contains(filterCondition))
            ' The page method counts into an Integer, so the total is copied into the Long
            ' afterwards.
            recordCount = rowCount
        End Function

        ''' The client's users given the object whose name contains the filter.
        Function GetUsersByObjectId(clientId As Integer, objectId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of ObjectUsers)
            Dim count As Integer
            ' The filter is matched against EmployeeName and UserName joined by one space, so text
            ' spanning both can match; a NULL EmployeeName becomes ''. AccessStatus is returned,
            ' not filtered on.
            GetUsersByObjectId = DataHelper.Page(Of ObjectUsers)("SELECT u.UserId, u.UserName, u.EmployeeName, u.Email, a.EstablishmentId, a.AccessStatus FROM UserEstablishment a JOIN Users u ON u.UserId = a.UserId " &
                "WHERE a.EstablishmentId = ? AND u.clientId = ? AND ifnull(u.EmployeeName, '') || ' ' || u.UserName LIKE ?", pageIndex, pageSize, count, "UserName", objectId, clientId, DataHelper.Contains(filterCondition))
            recordCount = count
        End Function

        ''' The task types with a workflow for the product (or every product) in the user's client.
        Function GetAllProductTaskTypes(userId As Integer, productId As Long) As List(Of Lookup)
            ' The client comes from the user's row. ProductId IN (0, ?) also takes workflows
            ' stored under product 0. GROUP BY gives one row per task type, and min(Description)
            ' picks one name among that type's rows.
            Return DataHelper.Query(Of Lookup)("SELECT TaskTypeId AS Id, min(Description) AS Name FROM TaskWorkflowExecution WHERE ClientId = (SELECT clientId FROM Users WHERE UserId = ?) AND ProductId IN (0, ?) GROUP BY TaskTypeId ORDER BY TaskTypeId", userId, productId)
        End Function

        ''' The item's text; isActive gets its state (0 where there is no such item).
        Function GetLookUpItemDescription(clientId As Integer, languageId As Integer, verticalId As Integer, lookUpType As Lookup.LookupTypes, id As Long, ByRef isActive As Integer) As String
            ' Every key, type, client, vertical, language and id, must match.
            Dim item = DataHelper.QueryFirst(Of Lookup)("SELECT * FROM Lookup WHERE LookupType = ? AND ClientId = ? AND VerticalId = ? AND LanguageId = ? AND Id = ?", CInt(lookUpType), clientId, verticalId, languageId, id)
            ' Where item is Nothing, ?. yields Nothing and isActive becomes 0; the description
            ' returned is then Nothing too.
            isActive = If(item?.IsActive, 0)
            Return item?.Description
        End Function

        ''' A page of the client's entities of the vertical (entityId 0: all, else that one) whose code or name contains the filter, of those the user may see (all, or those given to him).
        Function GetEntityListPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of PI.Entity.Entity)
            ' A user whose IsAccessAllEntities is true sees every entity. Otherwise only entities
            ' listed for them in UserEntity. verticalId or entityId 0 means any. Code and name are
            ' searched joined by a space, with NULLs as ''.
            Return DataHelper.Page(Of PI.Entity.Entity)("SELECT * FROM Entity WHERE clientId = ? AND ? IN (0, verticalId) AND ? IN (0, entityId) AND ifnull(entityCode, '') || ' ' || ifnull(entityName, '') LIKE ? " &
                "AND ((SELECT IsAccessAllEntities FROM Users WHERE UserId = ?) OR entityId IN (SELECT EntityId FROM UserEntity WHERE UserId = ?))", pageIndex, pageSize, recordCount, "entityName",
                clientId, verticalId, entityId, DataHelper.Contains(filterCondition), userId, userId)
        End Function

        ''' parentId: the parents' ids, comma-separated.
        Function GetAllLookUpItemsForMultipleParent(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As Lookup.LookupTypes, parentId As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of Lookup)
            ' Both single parent ids are 0 and sorting is "" (so Description), leaving the comma
            ' list as the only parent filter.
            Return GetAllLookUpItems(clientId, languageId, verticalId, userId, lookUpType, 0, 0, filterCondition, pageSize, pageIndex, recordCount, "", parentId)
        End Function

        ''' The objects under parentId (0: top level) of the entity and type (each 0: any), but ObjectId; isShowParentObject adds the parent itself.
        Function GetAllSubObjectPartialView(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ObjectId As Long?, ObjectType As Integer, isShowParentObject As Boolean?, ByRef recordCount As Long) As List(Of Establishment)
            ' parentId 0 means top level (parentId NULL or 0), not any, unlike entityId and
            ' ObjectType. When isShowParentObject is True, the row whose id is parentId is kept
            ' too; Nothing counts as False. ObjectId Nothing becomes 0. No sort column is passed
            ' because the SQL orders by name.
            Return DataHelper.Page(Of Establishment)("SELECT * FROM Establishment WHERE clientId = ? AND verticalId = ? AND ? IN (0, entityId) AND (IFNULL(parentId, 0) = ? OR (? AND establishmentId = ?)) AND ? IN (0, objectTypeId) AND establishmentId <> ? AND IFNULL(establishmentName, '') LIKE ? ORDER BY establishmentName",
                pageIndex, pageSize, recordCount, Nothing, clientId, verticalId, entityId, parentId, If(isShowParentObject, False), parentId, ObjectType, If(ObjectId, 0), DataHelper.Contains(filterCondition))
        End Function

        Function GetAllParentObjectPartialView(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ObjectId As Long?, ObjectType As Integer, isShowParentObject As Boolean?, ByRef recordCount As Long) As List(Of Establishment)
            ' Entity 0, so parents are looked up across every entity.
            Return GetAllSubObjectPartialView(clientId, languageId, verticalId, userId, 0, parentId, filterCondition, pageSize, pageIndex, ObjectId, ObjectType, isShowParentObject, recordCount)
        End Function

        ''' The objects under parentId of the type (0: any), but ObjectID, with no inspection in the project (0: none at all).
        Function GetUnScheduledObjects(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, ProjectID As Long, parentId As Long, filterCondition As String, ByRef recordCount As Long, ObjectID As Long?, objectTypeId As Integer) As List(Of Establishment)
            ' The result is not paged. With ProjectID 0, an object is left out if it has any
            ' Schedule row; otherwise only schedules tied to that project through
            ' ProjectServiceExecution.AgendamentorId exclude it. The NOT NULL test keeps NULLs out
            ' of the NOT IN list, since a single NULL there would make NOT IN match no row.
            GetUnScheduledObjects = DataHelper.Query(Of Establishment)("SELECT * FROM Establishment WHERE clientId = ? AND verticalId = ? AND IFNULL(parentId, 0) = ? AND ? IN (0, objectTypeId) AND establishmentId <> ? AND IFNULL(establishmentName, '') LIKE ? AND establishmentId NOT IN " &
                "(SELECT establishmentId FROM Schedule WHERE establishmentId NOT NULL AND (? = 0 OR scheduleId IN (SELECT AgendamentorId FROM ProjectServiceExecution WHERE ProjectId = ?))) ORDER BY establishmentName",
                clientId, verticalId, parentId, objectTypeId, If(ObjectID, 0), DataHelper.Contains(filterCondition), ProjectID, ProjectID)
            ' recordCount is simply the size of the full result.
            recordCount = GetUnScheduledObjects.Count
        End Function
    End Class
End Namespace
