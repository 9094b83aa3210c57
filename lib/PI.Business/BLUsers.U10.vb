Imports PI.Entity

Namespace PI.Business
    Partial Public Class BLUsers
        ''' The users meeting the condition, without their passwords.
        Private Shared Function Employees(condition As String, ParamArray values As Object()) As List(Of UserDetails)
            Dim users = DataHelper.Query(Of UserDetails)("SELECT * FROM Users WHERE " & condition, values)
            users.ForEach(Sub(user) user.Password = Nothing)
            Return users
        End Function

        ''' activeMode: 1 active users only, 2 inactive only, any other value all.
        Private Shared Function ActiveCondition(activeMode As Integer) As String
            Return If(activeMode = 1, " AND IsActive = 1", If(activeMode = 2, " AND IsActive = 0", ""))
        End Function

        ''' A user who is not an administrator sees only himself and the employees he leads.
        Function GetAllEmployeeListPaging(businessverticalId As Long, clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long, activeMode As Integer, isAdmin As Boolean, userId As Integer) As List(Of UserDetails)
            Dim page = DataHelper.PageFrom(Of UserDetails)("SELECT * FROM Users WHERE verticalId = ? AND clientId = ? AND IFNULL(EmployeeName, UserName) LIKE ? AND (? OR UserId = ? OR UserId IN (SELECT EmployeeId FROM TeamConfigurationEmployee WHERE LeadId = ?))" & ActiveCondition(activeMode),
                jtStartIndex, jtPageSize, recordCount, jtSorting, businessverticalId, clientId, DataHelper.Contains(search), isAdmin, userId, userId)
            page.ForEach(Sub(user) user.Password = Nothing)
            Return page
        End Function

        ''' Where objectId is not 0, the users with access to that establishment; activeCount gets the active ones of all matching rows.
        Function GetAllEmployeeListPaging(clientId As Integer, objectId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long, activeMode As Integer, ByRef activeCount As Long) As List(Of UserDetails)
            Dim condition = "clientId = ? AND IFNULL(EmployeeName, UserName) LIKE ? AND (? = 0 OR UserId IN (SELECT UserId FROM UserEstablishment WHERE EstablishmentId = ?))"
            activeCount = DataHelper.Scalar("SELECT count(*) FROM Users WHERE IsActive = 1 AND " & condition, clientId, DataHelper.Contains(search), objectId, objectId)
            Dim page = DataHelper.PageFrom(Of UserDetails)("SELECT * FROM Users WHERE " & condition & ActiveCondition(activeMode), jtStartIndex, jtPageSize, recordCount, jtSorting, clientId, DataHelper.Contains(search), objectId, objectId)
            page.ForEach(Sub(user) user.Password = Nothing)
            Return page
        End Function

        Function GetAllEmployee(businessverticalId As Long, clientId As Integer) As List(Of UserDetails)
            Return Employees("verticalId = ? AND clientId = ? ORDER BY IFNULL(EmployeeName, UserName)", businessverticalId, clientId)
        End Function

        Function GetEmployeeByID(id As Integer) As UserDetails
            Return Employees("UserId = ?", id).FirstOrDefault()
        End Function

        Function GetEmployeeDetailsByID(businessverticalId As Long, id As Integer) As UserDetails
            Return Employees("verticalId = ? AND UserId = ?", businessverticalId, id).FirstOrDefault()
        End Function

        Function GetEmployeeRolesByID(id As Integer) As Long()
            Return DataHelper.Table("SELECT RoleId FROM UserRoles WHERE UserId = ? ORDER BY RoleId", id).Rows.Cast(Of DataRow)().Select(Function(row) CLng(row("RoleId"))).ToArray()
        End Function

        ''' A user name another user has is not saved (0); an empty password keeps the saved one (a new user gets a random one). The roles replace the user's roles.
        Function SaveEmployeeDetails(clientId As Integer, verticalId As Long, objData As UserDetails, roles As Integer?()) As Integer
            If DataHelper.Scalar("SELECT count(*) FROM Users WHERE UserName = ? AND UserId <> ?", objData.UserName, objData.UserId) > 0 Then Return 0
            objData.clientId = clientId
            objData.verticalId = verticalId
            If String.IsNullOrEmpty(objData.Password) Then objData.Password = If(DataHelper.Scalar("SELECT Password FROM Users WHERE UserId = ?", objData.UserId), RandomPassword())
            Dim userId = DataHelper.Save("Users", objData)
            If userId = 0 Then Return 0
            DataHelper.Execute("DELETE FROM UserRoles WHERE UserId = ?", userId)
            For Each roleId In If(roles, New Integer?() {}).Where(Function(role) role.HasValue)
                DataHelper.Execute("INSERT INTO UserRoles (UserId, RoleId) VALUES (?, ?)", userId, roleId)
            Next
            Return userId
        End Function

        Function DeleteEmployeeDetails(userId As Integer, clientId As Integer, businessVerticalId As Long) As Boolean
            Dim deleted = DataHelper.Execute("DELETE FROM Users WHERE UserId = ? AND clientId = ? AND verticalId = ?", userId, clientId, businessVerticalId)
            If deleted > 0 Then DataHelper.Execute("DELETE FROM UserRoles WHERE UserId = ?", userId)
            Return deleted > 0
        End Function

        ''' Links the employee to the company (once); returns the link's id.
        Function SaveCompanyUsers(userId As Integer, clientId As Integer) As Long
            Return New TELTATRA.Business.BLCompanyUsers().SaveOrUpdateCompanyUsers(userId, clientId, userId)
        End Function
    End Class
End Namespace
