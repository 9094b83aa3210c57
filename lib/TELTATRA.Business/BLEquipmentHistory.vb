Namespace TELTATRA.Business
    Public Class BLEquipmentHistory
        Property EquipmentHistoryId As Integer
        Property EquipmentId As Integer
        Property HistoryDate As DateTime
        Property Description As String

        Shared Function GetAllEquipmentHistoryById(equipmentId As Integer?) As List(Of BLEquipmentHistory)
            ' A Nothing equipmentId makes ifnull yield each row's own EquipmentId, so every
            ' history row with an equipment id is returned; otherwise only that equipment's rows
            ' come back, newest first.
            Return DataHelper.Query(Of BLEquipmentHistory)("SELECT * FROM EquipmentHistory WHERE ifnull(?, EquipmentId) = EquipmentId ORDER BY HistoryDate DESC", equipmentId)
        End Function

        Function SaveORUpdateEquipmentHistory(data As BLEquipmentHistory) As Integer
            Return DataHelper.Save("EquipmentHistory", data)
        End Function

        Function DeleteEquipment(EquipmentId As Long) As String
            ' Removes all history rows of the equipment, not a single entry, and reports whether
            ' any existed.
            Return If(DataHelper.Execute("DELETE FROM EquipmentHistory WHERE EquipmentId = ?", EquipmentId) > 0, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function
    End Class
End Namespace
