Namespace PI.Business
    Partial Public Class BLADOConnection
        ''' The client's contracts of the type, entity, status (each 0: any) and entity type ("": any) whose number or description contains the filter.
        Private Const ContractsWhere = " FROM Contracts c LEFT JOIN Entity e ON e.entityId = c.EntityId WHERE c.ClientId = ? AND c.VerticalId = ? AND ? IN (0, c.ContractTypeId) AND ? IN (0, c.EntityId) AND ? IN (0, c.ContractStatusId) " &
            "AND (IFNULL(?, '') = '' OR e.entityTypeId IN (SELECT EntityTypeId FROM EntityType WHERE EntityType = ?)) AND IFNULL(c.ContractNumber, '') || ' ' || IFNULL(c.Description, '') LIKE ?"

        Function GetAllContractsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, contractTypeId As Long, entityId As Long, contractStatusId As Long, entityType As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT c.*, e.entityName AS EntityName" & ContractsWhere & " ORDER BY c.ID DESC", pageIndex, pageSize, recordCount, clientId, verticalId, contractTypeId, entityId, contractStatusId, entityType, entityType, DataHelper.Contains(filterCondition))
        End Function

        ''' The lines of those contracts, with their contract's number and entity.
        Function GetAllExportContractAssetsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, contractTypeId As Long, entityId As Long, contractStatusId As Long, entityType As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT a.*, c.ContractNumber, e.entityName AS EntityName" & ContractsWhere.Replace(" WHERE ", " JOIN ContractAssets a ON a.ContractId = c.ID WHERE ") & " ORDER BY c.ID DESC, a.ID", pageIndex, pageSize, recordCount,
                             clientId, verticalId, contractTypeId, entityId, contractStatusId, entityType, entityType, DataHelper.Contains(filterCondition))
        End Function

        ''' The client's assets of the entity parentId (0: any) whose description or serial number contains the filter.
        Function GetAllAssetsPaging(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, parentId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage("SELECT * FROM AssetMaster WHERE ClientId = ? AND VerticalId = ? AND ? IN (0, EntityId) AND IFNULL(Description, '') || ' ' || IFNULL(SerialNumber, '') LIKE ? ORDER BY Description", pageIndex, pageSize, recordCount,
                             clientId, verticalId, parentId, DataHelper.Contains(filterCondition))
        End Function
    End Class
End Namespace
