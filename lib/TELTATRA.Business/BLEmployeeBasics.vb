Namespace TELTATRA.Business
    ''' Employees are the users who log in: rows of table Users.
    Public Class BLEmployeeBasics
        Property UserId As Long
        Property UserName As String
        ''' <summary>
        ''' The stored password survives Update, which reloads it, and InsertEmployeeDetails fills
        ''' it in when it is Nothing.
        ''' </summary>
        Property Password As String
        Property clientId As Long
        Property languageId As Long
        Property Email As String
        Property EmployeeCode As String
        Property EmployeeName As String
        Property DesignationId As Integer
        Property Sex As String
        Property SignatureImage As String
        Property IsTecnico As Boolean
        ''' <summary>
        ''' Update sets this from the method called, whatever the caller sent; the detail and list
        ''' queries filter on it.
        ''' </summary>
        Property IsExternal As Boolean
        Property PermissionId As Integer
        Property PackageCode As String
        Property InvoiceSeries As String
        Property ERPUserName As String
        Property ERPPassword As String

        ''' Rows with one of the services in a JSON array; any row where it is empty.
        Private Const Services = " AND (? = '[]' OR UserId IN (SELECT EmployeeId FROM EmployeeServices WHERE ServiceId IN (SELECT value FROM json_each(?))))"

        ''' <summary>
        ''' The where text is pasted into the SQL and values bind to its ? marks in order; every
        ''' result is ordered by EmployeeName.
        ''' </summary>
        Private Shared Function Rows(where As String, ParamArray values As Object()) As List(Of BLEmployeeBasics)
            Return DataHelper.Query(Of BLEmployeeBasics)("SELECT * FROM Users WHERE " & where & " ORDER BY EmployeeName", values)
        End Function

        ''' <summary>
        ''' column is concatenated into the SQL, so callers pass fixed column names; only the value
        ''' of that one column for the given UserId comes back.
        ''' </summary>
        Private Shared Function Field(column As String, id As Long) As Object
            Return DataHelper.Scalar("SELECT " & column & " FROM Users WHERE UserId = ?", id)
        End Function

        ''' <summary>
        ''' id is put first among the parameters to fill UserId &lt;&gt; ?, and the where text is
        ''' wrapped in parentheses so its ORs (as in Taken) cannot escape that condition.
        ''' </summary>
        Private Shared Function Others(id As Long, where As String, ParamArray values As Object()) As Integer
            Return DataHelper.Scalar("SELECT count(*) FROM Users WHERE UserId <> ? AND (" & where & ")", {CObj(id)}.Concat(values).ToArray())
        End Function

        ''' <summary>
        ''' True when another user shares the UserName, EmployeeCode or Email; with id 0 at insert,
        ''' all rows are compared.
        ''' </summary>
        Private Shared Function Taken(employee As BLEmployeeBasics, id As Long) As Boolean
            Return Others(id, "UserName = ? OR EmployeeCode = ? OR Email = ?", employee.UserName, employee.EmployeeCode, employee.Email) > 0
        End Function

        ''' <summary>
        ''' Builds the JSON array text that json_each reads: {3, 7} gives "[3,7]" and an empty list
        ''' gives "[]", which the service and region filters treat as no filter; a Nothing list must
        ''' be checked before the call, as GetTechincos does.
        ''' </summary>
        Friend Shared Function Ids(idList As IEnumerable(Of Integer)) As String
            Return "[" & String.Join(",", idList) & "]"
        End Function

        ''' <summary>
        ''' Technicians whose EmployeeName, or UserName where that is null, matches the text,
        ''' filtered by the services through Services and by the branch, where delegationAddressId 0
        ''' lets any branch through.
        ''' </summary>
        Private Shared Function Technicos(filterCondition As String, serviceIds As IEnumerable(Of Integer), delegationAddressId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of BLEmployeeBasics)
            ' Each JSON array and the branch id are passed twice, because each ? binds one value
            ' and the SQL tests each one twice.
            Return DataHelper.Page(Of BLEmployeeBasics)("SELECT * FROM Users WHERE IsTecnico = 1 AND ifnull(EmployeeName, UserName) LIKE ?" & Services & " AND (? = 0 OR UserId IN (SELECT EmployeeId FROM CompanyBranchUsers WHERE ClientAddressId = ?))",
                pageIndex, pageSize, recordCount, "EmployeeName", DataHelper.Contains(filterCondition), Ids(serviceIds), Ids(serviceIds), delegationAddressId, delegationAddressId)
        End Function

        ''' Writes the row but its password (GeneratePassword sets that); the external update marks it external.
        Private Shared Function Update(employee As BLEmployeeBasics, external As Boolean) As String
            ' This user's own UserId is left out of the check, so keeping the same name, code or
            ' e-mail does not count as a clash.
            If Taken(employee, employee.UserId) Then Return "RecordAlreadyExists"
            ' Reloading the stored password means DataHelper.Update writes it back unchanged,
            ' whatever the caller put in Password.
            employee.Password = Field("Password", employee.UserId) : employee.IsExternal = external
            ' An update that touches 0 rows means no user has that UserId.
            Return If(DataHelper.Update("Users", employee) > 0, "RecordSavedSuccessfully", "RecordNotFound")
        End Function

        ''' 0 where the user name, code or e-mail is taken; a random password where none is given.
        Function InsertEmployeeDetails(employee As BLEmployeeBasics) As Integer
            ' Id 0 is passed, so the new user is compared against all existing users.
            If Taken(employee, 0) Then Return 0
            ' Any UserId the caller set is cleared before the insert.
            employee.UserId = 0 : employee.Password = If(employee.Password, PI.Business.BLUsers.RandomPassword())
            Return DataHelper.Insert("Users", employee)
        End Function

        Function UpdateEmployeeDetails(employee As BLEmployeeBasics) As String
            Return Update(employee, False)
        End Function

        Function UpdatExternalEmployeeBasic(employee As BLEmployeeBasics) As String
            Return Update(employee, True)
        End Function

        ''' <summary>
        ''' Only SignatureImage changes; the result is the count of rows updated.
        ''' </summary>
        Function UpdateEmployeeSignatureImage(employee As BLEmployeeBasics) As Integer
            Return DataHelper.Execute("UPDATE Users SET SignatureImage = ? WHERE UserId = ?", employee.SignatureImage, employee.UserId)
        End Function

        Function UpdateEmployeeDetailsOthers(loginUserId As Integer, employeeId As Integer, pPackageCode As String, pInvoiceSeries As String) As Long
            ' Also records loginUserId as UpdatedBy; no other column changes.
            Return DataHelper.Execute("UPDATE Users SET PackageCode = ?, InvoiceSeries = ?, UpdatedBy = ? WHERE UserId = ?", pPackageCode, pInvoiceSeries, loginUserId, employeeId)
        End Function

        Function GetEmployeeDetails(id As Long) As List(Of BLEmployeeBasics)
            ' The id must be an internal user; an external user's id gives an empty list here and
            ' needs GetExternalEmployeeDetails.
            Return Rows("UserId = ? AND IsExternal = 0", id)
        End Function

        Function GetExternalEmployeeDetails(id As Long) As List(Of BLEmployeeBasics)
            Return Rows("UserId = ? AND IsExternal = 1", id)
        End Function

        Function GetPasswordHistory(id As Long) As List(Of BLEmployeeBasics)
            ' PasswordHistory rows are mapped onto this class, newest ChangedDate first.
            Return DataHelper.Query(Of BLEmployeeBasics)("SELECT * FROM PasswordHistory WHERE UserId = ? ORDER BY ChangedDate DESC", id)
        End Function

        Function DeleteEmployeeDetails(id As Long) As String
            ' The message key depends on whether the delete removed a row.
            Return If(DataHelper.Execute("DELETE FROM Users WHERE UserId = ?", id) > 0, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function

        Function GetEmployeesPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEmployeeBasics)
            ' Internal users only; a null EmployeeName falls back to UserName for the match.
            Return DataHelper.Page(Of BLEmployeeBasics)("SELECT * FROM Users WHERE IsExternal = 0 AND ifnull(EmployeeName, UserName) LIKE ?", pageIndex, pageSize, recordCount, "EmployeeName", DataHelper.Contains(filterCondition))
        End Function

        Function FilterEmployeeBasic(pEmployeeCode As String, pUserName As String, pEmployeeName As String, pDesignationId As Integer, pSex As String, regionIds As List(Of Integer), serviceIds As List(Of Integer), pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEmployeeAddress)
            ' Left-joins each user to their address, with UserId aliased EmployeeId, so users
            ' without an address still appear; pDesignationId 0 makes "0 IN (0, DesignationId)"
            ' true for every row, and an empty or Nothing pSex, and empty region or service lists,
            ' likewise drop their filters.
            Return DataHelper.Page(Of BLEmployeeAddress)("SELECT UserId AS EmployeeId, a.* FROM Users LEFT JOIN EmployeeAddress a ON EmployeeId = UserId WHERE ifnull(EmployeeCode, '') LIKE ? AND UserName LIKE ? AND ifnull(EmployeeName, UserName) LIKE ? AND ? IN (0, DesignationId) " &
                "AND ifnull(?, '') IN ('', Sex) AND (? = '[]' OR UserId IN (SELECT EmployeeId FROM EmployeeRegions WHERE RegionId IN (SELECT value FROM json_each(?))))" & Services & " AND ifnull(EmployeeName, UserName) LIKE ?", pageIndex, pageSize, recordCount, "EmployeeId",
                DataHelper.Contains(pEmployeeCode), DataHelper.Contains(pUserName), DataHelper.Contains(pEmployeeName), pDesignationId, pSex, Ids(regionIds), Ids(regionIds), Ids(serviceIds), Ids(serviceIds), DataHelper.Contains(filterCondition))
        End Function

        ''' <summary>
        ''' Others leaves id out, so 0 checks every user and a user's own id checks the rest.
        ''' </summary>
        Function CheckDuplicateEmployeeCode(pEmployeeCode As String, id As Integer) As Integer
            Return Others(id, "EmployeeCode = ?", pEmployeeCode)
        End Function

        Function CheckDuplicateEmployeeName(pEmployeeName As String, id As Integer) As Integer
            ' EmployeeName is not among the fields Taken checks, so a duplicate name is only
            ' detected here.
            Return Others(id, "EmployeeName = ?", pEmployeeName)
        End Function

        Function CheckDuplicateEmployeeUserName(pUserName As String, id As Integer) As Integer
            Return Others(id, "UserName = ?", pUserName)
        End Function

        Function CheckDuplicateEmployeeEmail(pEmail As String, id As Integer) As Integer
            Return Others(id, "Email = ?", pEmail)
        End Function

        Function GetAllEmployeeDetails(id As Integer) As List(Of BLEmployeeBasics)
            Return Rows("clientId = ?", id)
        End Function

        Function GetEmployeeForCleints() As List(Of BLEmployeeBasics)
            Return Rows("IsExternal = 0")
        End Function

        Function GetEmployeeForPIClients() As List(Of BLEmployeeBasics)
            Return Rows("IsExternal = 1")
        End Function

        Function GetAllEmployeeEmailId() As List(Of BLEmployeeBasics)
            ' A null Email also fails "<> ''" in SQL, so users without an e-mail are left out too.
            Return Rows("Email <> ''")
        End Function

        Function GetEmployeeEmailId(id As Integer) As String
            Return Field("Email", id)
        End Function

        Function GetEmployeeFromClient(id As Integer) As Integer
            ' Where Field yields Nothing, CInt gives 0.
            Return CInt(Field("clientId", id))
        End Function

        Function GetEmployeePermissionId(id As Integer) As Integer
            Return CInt(Field("PermissionId", id))
        End Function

        Function GetDesignationType(id As Integer) As List(Of BLEmployeeBasics)
            Return Rows("DesignationId = ?", id)
        End Function

        Function GetEmployeeLoginDetail(id As String) As List(Of BLEmployeeBasics)
            Return Rows("UserId = ?", id)
        End Function

        Function GetTechnicoPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, productId As Integer, delegationId As Integer) As List(Of BLEmployeeBasics)
            ' A productId of 0 is filtered out, leaving "[]" and no service filter; productId 5
            ' gives "[5]"; delegationId 0 allows any branch.
            Return Technicos(filterCondition, {productId}.Where(Function(p) p <> 0), delegationId, pageIndex, pageSize, recordCount)
        End Function

        Shared Function GetAllTechnicoFortheSelectedProducts(serviceIds As List(Of Integer)) As List(Of BLEmployeeBasics)
            ' Page 1 with Integer.MaxValue rows returns all matches at once; an empty service list
            ' returns every technician; the count written back is not read.
            Return Technicos("", serviceIds, 0, 1, Integer.MaxValue, 0)
        End Function

        Function GetAllTechnicoForProductAndDelegation(serviceIds As List(Of Integer), delegationAddressId As Integer) As List(Of BLEmployeeBasics)
            ' Same as the shared lookup, but limited to the branch when delegationAddressId is not
            ' 0.
            Return Technicos("", serviceIds, delegationAddressId, 1, Integer.MaxValue, 0)
        End Function

        Function GetERPUserNameAndPassword(id As Integer) As BLEmployeeBasics
            ' Only three columns are read; the other properties keep their defaults.
            Return DataHelper.QueryFirst(Of BLEmployeeBasics)("SELECT UserId, ERPUserName, ERPPassword FROM Users WHERE UserId = ?", id)
        End Function

        Function UpdateERPUserNameAndPassword(employee As BLEmployeeBasics) As Long
            Return DataHelper.Execute("UPDATE Users SET ERPUserName = ?, ERPPassword = ? WHERE UserId = ?", employee.ERPUserName, employee.ERPPassword, employee.UserId)
        End Function

        ''' The technicians of the inspections of the project's object (any object, where 0).
        Function GetEmployeeInProjectService(pProjectId As Integer, pProjectObjectId As Integer) As List(Of BLEmployeeBasics)
            ' Schedule is joined to Establishment to reach entityId, so the project is matched as
            ' an entity; inspectorId is compared with UserId.
            Return Rows("UserId IN (SELECT inspectorId FROM Schedule JOIN Establishment USING (establishmentId) WHERE entityId = ? AND ? IN (0, establishmentId))", pProjectId, pProjectObjectId)
        End Function

        ''' <summary>
        ''' These two are filled only by the queries that alias UserId and UserName into them.
        ''' </summary>
        Property dbEmployeeId As Long
        Property dbUserName As String
        Property UserToken As String

        ''' The user with the name and password, of the client (0: any); empty where none matches.
        Function GetValidEmployeeDetail(userName As String, password As String, pClientId As Integer) As List(Of BLEmployeeBasics)
            ' UserName and Password are compared with "=", so unlike GetUserID's e-mail match,
            ' case counts.
            Return DataHelper.Query(Of BLEmployeeBasics)("SELECT *, UserId AS dbEmployeeId, UserName AS dbUserName FROM Users WHERE UserName = ? AND Password = ? AND ? IN (0, clientId)", userName, password, pClientId)
        End Function

        ''' The inspectors of the object's inspections.
        Function GetObjectWiseEmployee(ProjectObjectId As Integer) As List(Of BLEmployeeBasics)
            ' No join is needed here, since Schedule holds establishmentId itself.
            Return Rows("UserId IN (SELECT inspectorId FROM Schedule WHERE establishmentId = ?)", ProjectObjectId)
        End Function

        ''' The employee with his images (signature).
        Function GetEmployeeImagesByID(employeeId As Integer) As List(Of BLEmployeeBasics)
            ' Only these four columns are read; the others keep their defaults.
            Return DataHelper.Query(Of BLEmployeeBasics)("SELECT UserId, UserName, EmployeeName, SignatureImage FROM Users WHERE UserId = ?", employeeId)
        End Function

        Function IsActiveUser(userId As Integer) As Boolean
            ' IsActive must be exactly 1; null or any other value counts as inactive.
            Return DataHelper.Scalar("SELECT count(*) FROM Users WHERE UserId = ? AND IsActive = 1", userId) > 0
        End Function

        ''' The employee whose sign-in service user (ErpUserId) is uid; 0 where none.
        Function GetEmployeeByErpUserId(uid As Long) As Long
            ' Convert.ToInt64 turns a Nothing result into 0.
            Return Convert.ToInt64(DataHelper.Scalar("SELECT UserId FROM Users WHERE ErpUserId = ?", uid))
        End Function

        ''' The technicians of the checklist's client.
        Function GetTechniciansLookup(checklistID As Integer) As List(Of LookupData)
            ' ORDER BY 2 sorts by the Name column; a checklist id that matches no row makes
            ' clientId = NULL, which matches nothing, so the list is empty.
            Return DataHelper.Query(Of LookupData)("SELECT UserId AS Id, ifnull(EmployeeName, UserName) AS Name FROM Users WHERE IsTecnico AND clientId = (SELECT clientId FROM Checklist WHERE checklistId = ?) ORDER BY 2", checklistID)
        End Function

        ''' Technicians whose name or code contains the text, less those already chosen (data): pageSize of them from row existingRecordCount on; dataCount gets all.
        Function GetEmployeesBySelection(data As List(Of BLEmployeeBasics), searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEmployeeBasics)
            ' A Nothing list becomes an empty one, so chosen is "[]", json_each yields no values,
            ' and NOT IN excludes no one.
            Dim chosen = Ids(If(data, New List(Of BLEmployeeBasics)).Select(Function(employee) CInt(employee.UserId)))
            ' Name and code are joined with a space, nulls made empty, so the search text can hit
            ' either one.
            Return DataHelper.PageFrom(Of BLEmployeeBasics)("SELECT *, UserId AS dbEmployeeId, UserName AS dbUserName FROM Users WHERE IsTecnico AND ifnull(EmployeeName, '') || ' ' || ifnull(EmployeeCode, '') LIKE ? AND UserId NOT IN (SELECT value FROM json_each(?))",
                existingRecordCount, pageSize, dataCount, "EmployeeName", DataHelper.Contains(searchText), chosen)
        End Function

        ''' The employee the user signs in as (Users holds both): 0 where there is no such user.
        Function GetEmployeeDefaultId(pUserId As Integer) As Integer
            ' The query reads back the same id, so the result is pUserId itself or 0.
            Return CInt(If(DataHelper.Scalar("SELECT UserId FROM Users WHERE UserId = ?", pUserId), 0))
        End Function
    End Class
End Namespace
