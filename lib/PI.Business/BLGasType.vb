Namespace PI.Business
    Public Class BLGasType
        Inherits TELTATRA.Business.ConfigRecord(Of BLGasType)
        Property GasTypeId As Long
        Property Description As String

        Function SaveGasType(gasType As BLGasType, ByRef messageKey As String) As Long
            Return SaveRecord(gasType, CountOthers(gasType.GasTypeId, "Description = ?", gasType.Description), messageKey)
        End Function

        Function GetGasType(id As Long) As BLGasType
            Return ById(id).FirstOrDefault()
        End Function

        Function GetPagingGasType(page As Integer, size As Integer, ByRef count As Integer, filter As String, sorting As String) As List(Of BLGasType)
            Return PageOf(page, size, count, sorting, filter)
        End Function

        Function DeleteGasType(id As Long) As String
            Return DeleteRecord(id)
        End Function
    End Class
End Namespace
