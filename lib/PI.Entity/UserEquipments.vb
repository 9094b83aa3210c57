Namespace PI.Entity
    Public Class UserEquipments
        Property UserEquipmentId As Integer
        Property UserId As Integer
        Property EquipmentId As Integer
        Property SerialNumber As String

        Private Const Sql = "SELECT * FROM UserEquipments WHERE UserId = ? AND "

        Function CheckDuplicateUserEquipment(equipmentId As Integer, id As Integer, userId As Integer) As Integer
            Return DataHelper.Scalar("SELECT count(*) FROM UserEquipments WHERE UserId = ? AND EquipmentId = ? AND UserEquipmentId <> ?", userId, equipmentId, id)
        End Function

        Function GetUserEquipments(userId As Integer, id As Integer) As List(Of UserEquipments)
            Return DataHelper.Query(Of UserEquipments)(Sql & "? IN (0, UserEquipmentId)", userId, id)
        End Function

        Function SaveORUpdateUserEqipment(userEquipment As UserEquipments) As Integer
            Return If(CheckDuplicateUserEquipment(userEquipment.EquipmentId, userEquipment.UserEquipmentId, userEquipment.UserId) > 0, 0, DataHelper.Save("UserEquipments", userEquipment))
        End Function

        Function DeleteUserEquipments(id As Integer) As Boolean
            Return DataHelper.Execute("DELETE FROM UserEquipments WHERE UserEquipmentId = ?", id) > 0
        End Function

        Function GetPagingUserEquipment(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, userId As Integer) As List(Of UserEquipments)
            Return DataHelper.Page(Of UserEquipments)(Sql & "SerialNumber LIKE ?", pageIndex, pageSize, recordCount, "SerialNumber", userId, DataHelper.Contains(filterCondition))
        End Function

        Friend Const WithEquipment = "SELECT u.UserEquipmentId, u.UserId, u.EquipmentId, e.Code, e.Description, u.SerialNumber FROM UserEquipments u JOIN Equipment e USING (EquipmentId) "

        Function GetUserEquipmentsInfo(userId As Integer) As List(Of TELTATRA.Business.UserEquipmentsData)
            Return DataHelper.Query(Of TELTATRA.Business.UserEquipmentsData)(WithEquipment & "WHERE u.UserId = ? ORDER BY e.Code", userId)
        End Function
    End Class
End Namespace
