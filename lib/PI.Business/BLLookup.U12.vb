Imports PI.Entity

Namespace PI.Business
    Partial Public Class BLLookup
        ''' A page of the lookup type's items under parentId and parentId1 (0: any) and under one of parentsIDs (comma-separated; empty: any), by sorting (empty: Description).
        Function GetAllLookUpItems(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lookUpType As Lookup.LookupTypes, parentId As Long, parentId1 As Long, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long, sorting As String, parentsIDs As String) As List(Of Lookup)
            Dim rowCount As Integer
            GetAllLookUpItems = DataHelper.Page(Of Lookup)("SELECT * FROM Lookup WHERE LookupType = ? AND ClientId = ? AND VerticalId = ? AND LanguageId = ? AND ? IN (0, ParentId) AND ? IN (0, ParentId1) AND (ifnull(?, '') = '' OR ',' || ? || ',' LIKE '%,' || ParentId || ',%') AND ifnull(Description, '') LIKE ?",
                pageIndex, pageSize, rowCount, If(String.IsNullOrEmpty(sorting), "Description", sorting), CInt(lookUpType), clientId, verticalId, languageId, parentId, parentId1, parentsIDs, parentsIDs, DataHelper.Contains(filterCondition))
            recordCount = rowCount
        End Function
    End Class
End Namespace
