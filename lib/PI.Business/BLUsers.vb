Imports PI.Entity
Imports System.Net
Imports System.Threading.Tasks
Imports Newtonsoft.Json
Imports TELTATRA.Business

Namespace PI.Business
    Public Class BLUsers
        ''' The members of the group in the caller's client; where productId is not 0, those whose settings hold the product.
        Function GetUsersForUserGroup(userId As Integer, userGroupId As Long, productId As Long) As List(Of PI.Entity.Lookup)
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT u.UserId AS Id, IFNULL(u.EmployeeName, u.UserName) AS Name FROM Users u JOIN UserGroupUsers g ON g.UserId = u.UserId " &
                "WHERE g.UserGroupId = ? AND u.clientId = (SELECT clientId FROM Users WHERE UserId = ?) AND (? = 0 OR u.UserId IN (SELECT UserId FROM UserSettingsDetails WHERE ProductId = ?)) ORDER BY Name",
                userGroupId, userId, productId, productId)
        End Function

        Friend Shared Function RandomPassword() As String
            Return Guid.NewGuid().ToString("N").Substring(0, 10)
        End Function

        Private Shared Function Has(table As String, id As Integer, password As String) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM " & table & " WHERE UserId = ? AND Password = ?", id, password) > 0
        End Function

        ''' Sets the password (a random one where none is given), the old one kept in the history; returns it, Nothing for an unknown user. One the user chose himself (not adminLogin) counts as changed now.
        Function GeneratePassword(userId As Integer, clientId As Integer, verticalId As Long, newPassword As String, languageId As Integer, adminLogin As Boolean, sendMail As Boolean) As String
            Dim changedDate = If(adminLogin OrElse String.IsNullOrEmpty(newPassword), Nothing, CObj(Date.Now))
            If String.IsNullOrEmpty(newPassword) Then newPassword = RandomPassword()
            Return If(DataHelper.Execute("INSERT INTO PasswordHistory (UserId, Password, ChangedDate) SELECT UserId, Password, ? FROM Users WHERE UserId = ?; UPDATE Users SET Password = ?, PasswordChangedDate = ? WHERE UserId = ?", Date.Now, userId, newPassword, changedDate, userId) > 0, newPassword, Nothing)
        End Function

        Function CheckExistingPassword(id As Integer, password As String, adminLogin As Boolean) As Boolean
            Return Has("Users", id, password)
        End Function

        ''' True while the password is new to the user: neither the current one nor one in the history.
        Function CheckHistoryPassword(id As Integer, password As String, adminLogin As Boolean) As Boolean
            Return Not Has("(SELECT UserId, Password FROM Users UNION ALL SELECT UserId, Password FROM PasswordHistory)", id, password)
        End Function

        Function InsertLoginLog(userName As String, userId As Long, clientBrowser As String, ipAddress As String) As Long
            Return DataHelper.Insert("LoginLog", New With {.LoginLogId = 0, .UserName = userName, .UserId = userId, .ClientBrowser = clientBrowser, .IpAddress = ipAddress, .LoginDate = TELTATRA.Business.BaseBusiness.GetCurrentDateTime()})
        End Function

        ''' Checked: the employee gets the enterprise (once per vertical); unchecked: loses it.
        Sub AssignEnterprise(employeeId As Integer, enterpriseId As Integer, verticalId As Long, isChecked As Boolean)
            DataHelper.Execute("DELETE FROM UserEnterprise WHERE UserId = ? AND ClientId = ? AND VerticalId = ?", employeeId, enterpriseId, verticalId)
            If isChecked Then DataHelper.Execute("INSERT INTO UserEnterprise (UserId, ClientId, VerticalId) VALUES (?, ?, ?)", employeeId, enterpriseId, verticalId)
        End Sub

        Function GetTechnico() As List(Of PI.Entity.Lookup)
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT UserId AS Id, ifnull(EmployeeName, UserName) AS Name FROM Users WHERE IsTecnico ORDER BY Name")
        End Function

        ''' The language's culture code (e.g. pt-PT); Nothing for an unknown language.
        Function GetLanguageCode(LanguageID As Integer) As String
            Return DataHelper.Scalar("SELECT CultureInfo FROM Language WHERE languageId = ?", LanguageID)
        End Function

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

        ''' The active user of that name and password, or (employeeId not 0) the employee the sign-in service vouched for.
        Function ValidateLogin(userName As String, password As String, employeeId As Long) As UserDetails
            Dim user = DataHelper.QueryFirst(Of UserDetails)("SELECT *, clientId AS EnterpriseId FROM Users WHERE IsActive = 1 AND (UserId = ? OR ? = 0 AND UserName = ? AND Password = ?)", employeeId, employeeId, userName, password)
            If user Is Nothing Then Throw ExceptionContainer.PIException("Invalid Username or Password", "ValidateLogin")
            user.Password = Nothing
            Return user
        End Function

        ''' The user's own client and those he is given.
        Function GetEnterprise(userId As Long) As List(Of Lookup)
            Return DataHelper.Query(Of Lookup)("SELECT clientId AS Id, clientName AS Name FROM Client WHERE clientId IN (SELECT clientId FROM Users WHERE UserId = ? UNION SELECT ClientId FROM UserEnterprise WHERE UserId = ?) ORDER BY clientName", userId, userId)
        End Function

        ''' The client's business verticals and those of its users.
        Function GetVerticals(enterpriseId As Long) As List(Of Lookup)
            Return DataHelper.Query(Of Lookup)("SELECT verticalId AS Id, verticalName AS Name FROM Vertical WHERE verticalId IN (SELECT VerticalId FROM BusinessVerticals WHERE ClientId = ? UNION SELECT verticalId FROM Users WHERE clientId = ?) ORDER BY verticalName", enterpriseId, enterpriseId)
        End Function

        ''' The client's default language, else its business vertical's, else the first language.
        Function GetCurrentCulture(clientId As Integer) As String
            Return DataHelper.Scalar("SELECT CultureInfo FROM Language WHERE languageId = coalesce((SELECT DefaultLanguageId FROM EnterpriseSetting WHERE ClientId = ?), (SELECT min(LanguageId) FROM BusinessVerticals WHERE ClientId = ?), (SELECT min(languageId) FROM Language))", clientId, clientId)
        End Function

        ''' A password the user never chose himself (none changed yet) must be changed.
        Function IsForceChangedPassword(userId As Long) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM Users WHERE UserId = ? AND PasswordChangedDate IS NULL", userId) > 0
        End Function

        Function GetPasswordExpiry(userId As Long) As Boolean
            Return New BLExternalUsers().GetPasswordExpiry(userId, False, False)
        End Function

        ''' A forgotten password: the new one (a random one where none is given) is mailed to the user.
        Function ReGeneratePassword(userId As Integer, clientId As Integer, verticalId As Long, newPassword As String, languageId As Integer) As String
            Dim password = GeneratePassword(userId, clientId, verticalId, newPassword, languageId, False, True)
            Dim email = DataHelper.Scalar("SELECT Email FROM Users WHERE UserId = ?", userId)
            If password IsNot Nothing AndAlso Not String.IsNullOrEmpty(email) Then BaseBusiness.SendMail(email, "New password", "Your new password: " & password)
            Return password
        End Function

        ''' Posts the request as JSON to the sign-in service (sso/action at the OutsideServicesURL setting); its answer is the task's result.
        Private Shared Function CallSignIn(action As String, request As Object) As Task(Of String)
            Return Task.Run(Function()
                                Using client As New WebClient With {.Encoding = Text.Encoding.UTF8}
                                    Return client.UploadString(BaseBusiness.GetSetting("OutsideServicesURL") & "sso/" & action, JsonConvert.SerializeObject(request))
                                End Using
                            End Function)
        End Function

        Function ValidateLoginSSO(clientId As Long, userName As String, password As String) As Task(Of String)
            Return CallSignIn("login", New With {clientId, userName, password})
        End Function

        Function GetMPINDetails(clientId As Long, uid As Long) As Task(Of String)
            Return CallSignIn("mpindetails", New With {clientId, uid})
        End Function

        Function RegisterMPIN(clientId As Long, uid As Integer, pin As String, deviceId As String) As Task(Of String)
            Return CallSignIn("registermpin", New With {clientId, uid, pin, deviceId})
        End Function

        Function GetMPINUserDetails(clientId As Long, uid As Integer, pin As String, deviceId As String, ip As String) As Task(Of String)
            Return CallSignIn("mpinlogin", New With {clientId, uid, pin, deviceId, ip})
        End Function

        Function SaveUserProfile(employeeId As Long, userName As String, companyName As String, clientId As Integer) As Boolean
            Return DataHelper.Execute("UPDATE Users SET EmployeeName = ?, CompanyName = ? WHERE UserId = ? AND clientId = ?", userName, companyName, employeeId, clientId) > 0
        End Function

        Function GetProfileDetails(employeeId As Long) As PI.Entity.ProfileDetails
            Return DataHelper.QueryFirst(Of PI.Entity.ProfileDetails)("SELECT UserId AS EmployeeId, EmployeeName AS UserName, CompanyName, ifnull(Email, UserName) AS Email FROM Users WHERE UserId = ?", employeeId)
        End Function
    End Class
End Namespace
