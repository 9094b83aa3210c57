Namespace TELTATRA.Business
    Public Class BLEquipment
        Inherits ConfigRecord(Of BLEquipment)
        Property EquipmentId As Integer
        Property EquipmentTypeId As Integer
        Property Code As String
        Property Description As String

        ''' <summary>
        ''' Writes straight through DataHelper.Save with no duplicate-code check, unlike
        ''' BLEquipmentType.
        ''' </summary>
        Function SaveORUpdateEquipment(data As BLEquipment) As Integer
            Return DataHelper.Save("Equipment", data)
        End Function

        ''' <summary>
        ''' Nothing when no equipment has the id.
        ''' </summary>
        Function GetEquipmentById(equipmentId As Integer) As BLEquipment
            Return ById(equipmentId).FirstOrDefault()
        End Function

        Function GetEquipments() As List(Of BLEquipment)
            Return Rows("1 ORDER BY Code")
        End Function

        Function DeleteEquipment(EquipmentId As Long) As String
            Return DeleteRecord(EquipmentId)
        End Function

        ''' <summary>
        ''' Passes Nothing as the sorting, so the order is whatever PageOf uses by default.
        ''' </summary>
        Function GetPagingEquipment(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEquipment)
            Return PageOf(pageIndex, pageSize, recordCount, Nothing, filterCondition)
        End Function
    End Class
End Namespace
