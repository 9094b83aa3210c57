Namespace PI.Business
    Public Class BLEquipmentSerialNumber
        ''' The user equipment with that id, with its equipment's code and description; Nothing where none.
        Function GetEquipmentSerialNumberByID(id As Integer) As PI.Entity.EquipmentSerialNumber
            Return DataHelper.QueryFirst(Of PI.Entity.EquipmentSerialNumber)("SELECT u.UserEquipmentId AS ID, u.UserId, u.EquipmentId, e.Code, e.Description, u.SerialNumber FROM UserEquipments u JOIN Equipment e USING (EquipmentId) WHERE u.UserEquipmentId = ?", id)
        End Function
    End Class
End Namespace
