Namespace PI.Business
    Public Class BLRequestType
        Inherits TELTATRA.Business.ConfigRecord(Of BLRequestType)
        Property RequestTypeId As Long
        Property Description As String

        Shared Function GetRequsetType() As List(Of BLRequestType)
            ' The WHERE clause "1" is always true, so every request type is returned in
            ' description order.
            Return Rows("1 ORDER BY Description")
        End Function

        Shared Function GetRequestType(pID As Long) As List(Of BLRequestType)
            ' Returns a list, as given by ById.
            Return ById(pID)
        End Function

        Shared Function InsertRequestType(pData As BLRequestType, ByRef messageKey As String) As Long
            ' CountOthers counts other rows with the same Description, excluding this
            ' RequestTypeId; SaveRecord receives that count and sets messageKey.
            Return SaveRecord(pData, CountOthers(pData.RequestTypeId, "Description = ?", pData.Description), messageKey)
        End Function

        Shared Function UpdateRequestType(pData As BLRequestType, ByRef messageKey As String) As Long
            ' Updates take the same path; the id in pData is what CountOthers leaves out.
            Return InsertRequestType(pData, messageKey)
        End Function

        Shared Function GetPagingRequstType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLRequestType)
            Return PageOf(pageIndex, pageSize, recordCount, Sorting, filterCondition)
        End Function

        Shared Function DeleteRequestType(RequestTypeID As Long) As Long
            Return DeleteRows(RequestTypeID)
        End Function

        Function GetAllRequestTypesPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.RequestType)
            ' The instance members work on PI.Entity.RequestType through ClientMaster, apart from
            ' the shared members above.
            Return ClientMaster.Page(Of PI.Entity.RequestType)(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        End Function

        Function GetRequestTypebyID(requestTypeId As Integer) As PI.Entity.RequestType
            Return ClientMaster.ById(Of PI.Entity.RequestType)(requestTypeId)
        End Function

        Function SaveRequestType(objData As PI.Entity.RequestType) As Long
            ' ClientMaster.Save receives the record's id, its client and its Description.
            Return ClientMaster.Save(objData, objData.RequestTypeId, objData.ClientId, objData.Description)
        End Function
    End Class
End Namespace
