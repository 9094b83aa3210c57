Namespace PI.Business
    Partial Public Class BLGasType
        Function GetAllGasTypesPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.GasType)
            Return ClientMaster.Page(Of PI.Entity.GasType)(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        End Function

        Function GetGasTypebyID(gasTypeId As Integer) As PI.Entity.GasType
            Return ClientMaster.ById(Of PI.Entity.GasType)(gasTypeId)
        End Function

        Function SaveGasType(objData As PI.Entity.GasType) As Long
            Return ClientMaster.Save(objData, objData.GasTypeId, objData.ClientId, objData.Description)
        End Function

        Function DeleteGasType(gasTypeId As Integer) As Boolean
            Return DeleteRows(gasTypeId) > 0
        End Function
    End Class
End Namespace
