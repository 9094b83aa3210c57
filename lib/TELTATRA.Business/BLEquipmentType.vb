Namespace TELTATRA.Business
    Public Class BLEquipmentType
        Inherits ConfigRecord(Of BLEquipmentType)
        Property EquipmentTypeId As Integer
        Property Code As String
        Property Description As String

        Function SaveORUpdateEquipmentType(data As BLEquipmentType) As Integer
            ' The number of other types with the same code is passed to SaveRecord, and no message
            ' key is supplied.
            Return SaveRecord(data, CheckDuplicationForEquipment(data.Code, data.EquipmentTypeId), Nothing)
        End Function

        Function GetEquipmentTypeById(equipmentTypeId As Integer) As BLEquipmentType
            Return ById(equipmentTypeId).FirstOrDefault()
        End Function

        Function GetEquipmentsType() As List(Of BLEquipmentType)
            Return Rows("1 ORDER BY Code")
        End Function

        ''' <summary>
        ''' Despite its name, this deletes an equipment type record.
        ''' </summary>
        Function DeleteEquipment(EquipmentTypeId As Long) As String
            Return DeleteRecord(EquipmentTypeId)
        End Function

        ''' <summary>
        ''' Counts the types other than equipmentTypeId that use the code; above 0 means a clash.
        ''' </summary>
        Function CheckDuplicationForEquipment(code As String, equipmentTypeId As Integer) As Integer
            Return CountOthers(equipmentTypeId, "Code = ?", code)
        End Function

        ''' <summary>
        ''' No sorting is passed, so PageOf decides the order.
        ''' </summary>
        Function GetPagingEquipment(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEquipmentType)
            Return PageOf(pageIndex, pageSize, recordCount, Nothing, filterCondition)
        End Function
    End Class
End Namespace
