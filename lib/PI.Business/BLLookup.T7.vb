Namespace PI.Business
    Partial Public Class BLLookup
        ''' The client's users in the vertical whose designation shows in the given type; parentId (unless 0) picks one designation.
        Function GetAllLookUpFunctionalUsers(clientId As Integer, languageId As Integer, verticalId As Integer, parentId As Integer, type As PI.Entity.Designation.ShowInTypes) As List(Of PI.Entity.Lookup)
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT u.UserId AS Id, ifnull(u.EmployeeName, u.UserName) AS Name FROM Users u JOIN Designation d ON d.DesignationId = u.DesignationId " &
                "WHERE u.clientId = ? AND u.verticalId = ? AND (? = 0 OR u.DesignationId = ?) AND ifnull(d.ShowIn, '') LIKE ? ORDER BY Name", clientId, verticalId, parentId, parentId, DataHelper.Contains(type.ToString()))
        End Function
    End Class
End Namespace
