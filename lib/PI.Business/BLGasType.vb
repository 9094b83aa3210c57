Namespace PI.Business
    ''' <summary>
    ''' Gas types are reached two ways. One is this class's own properties, saved, read, paged and
    ''' deleted by Long id through the ConfigRecord base. The other is PI.Entity.GasType rows
    ''' through ClientMaster for the client-scoped grid.
    ''' </summary>
    Public Class BLGasType
        Inherits TELTATRA.Business.ConfigRecord(Of BLGasType)
        Property GasTypeId As Long
        Property Description As String

        Function SaveGasType(gasType As BLGasType, ByRef messageKey As String) As Long
            ' Description must be unique: CountOthers counts rows matching Description = ? apart
            ' from this record's id, and SaveRecord gets that count with the record and fills
            ' messageKey.
            Return SaveRecord(gasType, CountOthers(gasType.GasTypeId, "Description = ?", gasType.Description), messageKey)
        End Function

        Function GetGasType(id As Long) As BLGasType
            ' ById yields a sequence, so FirstOrDefault gives Nothing where no gas type has the
            ' id.
            Return ById(id).FirstOrDefault()
        End Function

        Function GetPagingGasType(page As Integer, size As Integer, ByRef count As Integer, filter As String, sorting As String) As List(Of BLGasType)
            Return PageOf(page, size, count, sorting, filter)
        End Function

        ''' <summary>
        ''' This overload returns DeleteRecord's message; an argument typed Integer binds to the
        ''' Boolean overload below instead.
        ''' </summary>
        Function DeleteGasType(id As Long) As String
            Return DeleteRecord(id)
        End Function

        Function GetAllGasTypesPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.GasType)
            ' ClientMaster.Page returns the requested page and sets RecordCount.
            Return ClientMaster.Page(Of PI.Entity.GasType)(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        End Function

        Function GetGasTypebyID(gasTypeId As Integer) As PI.Entity.GasType
            Return ClientMaster.ById(Of PI.Entity.GasType)(gasTypeId)
        End Function

        ''' <summary>
        ''' Id, client and description are passed to ClientMaster.Save apart from the entity itself.
        ''' </summary>
        Function SaveGasType(objData As PI.Entity.GasType) As Long
            Return ClientMaster.Save(objData, objData.GasTypeId, objData.ClientId, objData.Description)
        End Function

        Function DeleteGasType(gasTypeId As Integer) As Boolean
            Return DeleteRows(gasTypeId) > 0
        End Function
    End Class
End Namespace
