Namespace TELTATRA.Business
    Partial Public Class BLEstablishment
        Function GetPagingEstablishmentByProjectID(pProjectID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEstablishment)
            Return DataHelper.Page(Of BLEstablishment)("SELECT * FROM Establishment WHERE entityId = ? AND ifnull(establishmentCode, '') || ifnull(establishmentName, '') LIKE ?", pageIndex, pageSize, recordCount, "establishmentName", pProjectID, DataHelper.Contains(filterCondition))
        End Function
    End Class
End Namespace
