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

        Function SaveORUpdateUserEqipment(x As UserEquipments) As Integer
            Return If(CheckDuplicateUserEquipment(x.EquipmentId, x.UserEquipmentId, x.UserId) > 0, 0, DataHelper.Save("UserEquipments", x))
        End Function

        Function DeleteUserEquipments(id As Integer) As Boolean
            Return DataHelper.Execute("DELETE FROM UserEquipments WHERE UserEquipmentId = ?", id) > 0
        End Function

        Function GetPagingUserEquipment(i As Integer, n As Integer, ByRef c As Integer, f As String, userId As Integer) As List(Of UserEquipments)
            Return DataHelper.Page(Of UserEquipments)(Sql & "SerialNumber LIKE ?", i, n, c, "SerialNumber", userId, DataHelper.Contains(f))
        End Function
    End Class
End Namespace
