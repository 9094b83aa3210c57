Namespace PI.Business
    Public Class BLClientBasics
        ''' The user's enterprises (an administrator's: all), marked where assigned to the employee.
        Function GetAllEnterprise(UserId As Integer, EmployeeID As Integer, ByRef RecordCount As Long) As List(Of PI.Entity.EnterpriseDetails)
            GetAllEnterprise = DataHelper.Query(Of PI.Entity.EnterpriseDetails)("SELECT clientId AS ClientId, ClientCode, clientName AS ClientName, EXISTS (SELECT 1 FROM UserEnterprise e WHERE e.UserId = ? AND e.ClientId = c.clientId) AS IsAssigned FROM Client c " &
                "WHERE (SELECT IsAdmin FROM Users WHERE UserId = ?) OR clientId IN (SELECT ClientId FROM UserEnterprise WHERE UserId = ? UNION SELECT clientId FROM Users WHERE UserId = ?) ORDER BY clientName", EmployeeID, UserId, UserId, UserId)
            RecordCount = GetAllEnterprise.Count
        End Function
    End Class
End Namespace
