Namespace PI.Business
    Partial Public Class BLADOConnection
        ''' The equipments of the client's users (of the user, where userId is not 0) whose code, description or serial number contains the filter.
        Function GetUserEquipmentsList(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, commonFilter As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As DataTable
            Return TablePage(PI.Entity.UserEquipments.WithEquipment & "JOIN Users s ON s.UserId = u.UserId WHERE s.clientId = ? AND ? IN (0, u.UserId) AND e.Code || ' ' || ifnull(e.Description, '') || ' ' || ifnull(u.SerialNumber, '') LIKE ? ORDER BY e.Code",
                pageIndex, pageSize, recordCount, clientId, userId, DataHelper.Contains(commonFilter))
        End Function
    End Class
End Namespace
