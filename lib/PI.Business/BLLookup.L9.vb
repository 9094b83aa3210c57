Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    Partial Public Class BLLookup
        Private Shared Function AssetPage(Of T As New)(sql As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Long, ParamArray values As Object()) As List(Of T)
            Dim count As Integer
            AssetPage = DataHelper.Page(Of T)(sql, pageIndex, pageSize, count, "Description", values)
            recordCount = count
        End Function

        ''' Templates only where isIncludeTemplate is 1; product (parentId) and object 0: any.
        Function GetAllCustomChecklist(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Integer, isIncludeTemplate As Short, objectId As Long) As List(Of Checklist)
            Return DataHelper.Query(Of Checklist)("SELECT * FROM Checklist WHERE clientId = ? AND (? = 1 OR NOT ifnull(IsTemplate, 0)) AND (? = 0 OR checklistId IN (SELECT ChecklistId FROM ChecklistManagement WHERE ProductId = ?)) " &
                "AND (? = 0 OR checklistId IN (SELECT ChecklistID FROM ObjectChecklistSettings WHERE ObjectID = ?)) ORDER BY checklistName", clientId, isIncludeTemplate, parentId, parentId, objectId, objectId)
        End Function

        ''' parentId: the sub-object whose parent object is wanted.
        Function GetParentObjectBySubObject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Integer) As List(Of Establishment)
            Return DataHelper.Query(Of Establishment)("SELECT p.* FROM Establishment p JOIN Establishment s ON s.parentId = p.establishmentId WHERE s.establishmentId = ? AND p.clientId = ?", parentId, clientId)
        End Function

        ''' The entities (contracts) of the asset category (parentId, 0: any).
        Function GetAllAssetCategoryEntitiesPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of AssetCategoryEntities)
            Return AssetPage(Of AssetCategoryEntities)("SELECT c.AssetCategoryId, c.Description, e.entityId AS EntityId, e.entityName AS EntityName FROM AssetCategory c JOIN Entity e ON e.entityId = c.EntityId WHERE c.ClientId = ? AND ? IN (0, c.AssetCategoryId) AND e.entityName LIKE ?",
                pageIndex, pageSize, recordCount, clientId, parentId, DataHelper.Contains(filterCondition))
        End Function

        ''' The asset categories of the contract entity (parentId, 0: any).
        Function GetAllAssetCategoryContractsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of AssetCategory)
            Return AssetPage(Of AssetCategory)("SELECT * FROM AssetCategory WHERE ClientId = ? AND ? IN (0, EntityId) AND Description LIKE ?", pageIndex, pageSize, recordCount, clientId, parentId, DataHelper.Contains(filterCondition))
        End Function

        Function GetAllAssetBrandContractsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of Brand)
            Return AssetPage(Of Brand)("SELECT * FROM Brand WHERE ClientId = ? AND ? IN (0, EntityId) AND Description LIKE ?", pageIndex, pageSize, recordCount, clientId, parentId, DataHelper.Contains(filterCondition))
        End Function

        Function GetAllAssetMasterPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of AssetMaster)
            Return AssetPage(Of AssetMaster)("SELECT * FROM AssetMaster WHERE ClientId = ? AND ? IN (0, EntityId) AND Description LIKE ?", pageIndex, pageSize, recordCount, clientId, parentId, DataHelper.Contains(filterCondition))
        End Function

        ''' The contracts covering assets of the entity (parentId, 0: any).
        Function GetAllContractAssetsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of ContractAssets)
            Return AssetPage(Of ContractAssets)("SELECT * FROM ContractAssets WHERE ClientId = ? AND (? = 0 OR ID IN (SELECT ContractAssetsId FROM AssetMaster WHERE EntityId = ?)) AND Description LIKE ?", pageIndex, pageSize, recordCount, clientId, parentId, parentId, DataHelper.Contains(filterCondition))
        End Function
    End Class
End Namespace
