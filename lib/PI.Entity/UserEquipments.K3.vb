Namespace PI.Entity
    Partial Public Class UserEquipments
        Friend Const WithEquipment = "SELECT u.UserEquipmentId, u.UserId, u.EquipmentId, e.Code, e.Description, u.SerialNumber FROM UserEquipments u JOIN Equipment e USING (EquipmentId) "

        Function GetUserEquipmentsInfo(userId As Integer) As List(Of TELTATRA.Business.UserEquipmentsData)
            Return DataHelper.Query(Of TELTATRA.Business.UserEquipmentsData)(WithEquipment & "WHERE u.UserId = ? ORDER BY e.Code", userId)
        End Function
    End Class
End Namespace
