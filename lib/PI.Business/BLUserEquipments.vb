Namespace PI.Business
    ''' The equipments (with serial numbers) a user holds: table UserEquipments.
    Public Class BLUserEquipments
        ''' The user's equipments whose code, description or serial number contains the search text, from startIndex on.
        Function GetAllUserEquipmentsPagingByEmployeeID(clientId As Integer, search As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long, userId As Integer) As List(Of PI.Entity.UserEquipments)
            Dim count As Integer
            GetAllUserEquipmentsPagingByEmployeeID = DataHelper.PageFrom(Of PI.Entity.UserEquipments)("SELECT u.* FROM UserEquipments u JOIN Equipment e USING (EquipmentId) JOIN Users s ON s.UserId = u.UserId " &
                "WHERE u.UserId = ? AND s.clientId = ? AND ifnull(e.Code, '') || ' ' || ifnull(e.Description, '') || ' ' || ifnull(u.SerialNumber, '') LIKE ?", startIndex, pageSize, count, sorting, userId, clientId, DataHelper.Contains(search))
            recordCount = count
        End Function

        Function SaveUserEquipment(userEquipment As PI.Entity.UserEquipments) As Long
            Return userEquipment.SaveORUpdateUserEqipment(userEquipment)
        End Function

        Function DeleteUserEquipment(id As Long) As Boolean
            Return New PI.Entity.UserEquipments().DeleteUserEquipments(id)
        End Function
    End Class
End Namespace
