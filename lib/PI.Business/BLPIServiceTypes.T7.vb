Namespace PI.Business
    Partial Public Class BLPIServiceTypes
        ''' The client's products; only those in the user's settings where the user has any.
        Function GetAllEnterpriceProduct(clientId As Integer, loginUserId As Integer) As List(Of PI.Entity.Lookup)
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT PIServiceTypesId AS Id, Description AS Name FROM PIServiceTypes WHERE ClientId = ? AND (NOT EXISTS (SELECT 1 FROM UserSettingsDetails WHERE UserId = ?) OR PIServiceTypesId IN (SELECT ProductId FROM UserSettingsDetails WHERE UserId = ?)) ORDER BY Description", clientId, loginUserId, loginUserId)
        End Function
    End Class
End Namespace
