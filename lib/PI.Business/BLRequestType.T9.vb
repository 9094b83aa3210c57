Namespace PI.Business
    Partial Public Class BLRequestType
        Function GetAllRequestTypesPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.RequestType)
            Return ClientMaster.Page(Of PI.Entity.RequestType)(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        End Function

        Function GetRequestTypebyID(requestTypeId As Integer) As PI.Entity.RequestType
            Return ClientMaster.ById(Of PI.Entity.RequestType)(requestTypeId)
        End Function

        Function SaveRequestType(objData As PI.Entity.RequestType) As Long
            Return ClientMaster.Save(objData, objData.RequestTypeId, objData.ClientId, objData.Description)
        End Function
    End Class
End Namespace
