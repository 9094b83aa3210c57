Namespace TELTATRA.Business
    ''' Employees are the users who log in: rows of table Users.
    Public Class BLEmployeeBasics
        Property UserId As Long
        Property UserName As String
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
        Property IsExternal As Boolean
        Property PermissionId As Integer
        Property PackageCode As String
        Property InvoiceSeries As String
        Property ERPUserName As String
        Property ERPPassword As String

        ''' Rows with one of the services in a JSON array; any row where it is empty.
        Private Const Services = " AND (? = '[]' OR UserId IN (SELECT EmployeeId FROM EmployeeServices WHERE ServiceId IN (SELECT value FROM json_each(?))))"

        Private Shared Function Rows(where As String, ParamArray v As Object()) As List(Of BLEmployeeBasics)
            Return DataHelper.Query(Of BLEmployeeBasics)("SELECT * FROM Users WHERE " & where & " ORDER BY EmployeeName", v)
        End Function

        Private Shared Function Field(column As String, id As Long) As Object
            Return DataHelper.Scalar("SELECT " & column & " FROM Users WHERE UserId = ?", id)
        End Function

        Private Shared Function Others(id As Long, where As String, ParamArray v As Object()) As Integer
            Return DataHelper.Scalar("SELECT count(*) FROM Users WHERE UserId <> ? AND (" & where & ")", {CObj(id)}.Concat(v).ToArray())
        End Function

        Private Shared Function Taken(e As BLEmployeeBasics, id As Long) As Boolean
            Return Others(id, "UserName = ? OR EmployeeCode = ? OR Email = ?", e.UserName, e.EmployeeCode, e.Email) > 0
        End Function

        Friend Shared Function Ids(v As IEnumerable(Of Integer)) As String
            Return "[" & String.Join(",", v) & "]"
        End Function

        Private Shared Function Technicos(f As String, s As IEnumerable(Of Integer), d As Integer, i As Integer, n As Integer, ByRef c As Integer) As List(Of BLEmployeeBasics)
            Return DataHelper.Page(Of BLEmployeeBasics)("SELECT * FROM Users WHERE IsTecnico = 1 AND ifnull(EmployeeName, UserName) LIKE ?" & Services & " AND (? = 0 OR UserId IN (SELECT EmployeeId FROM CompanyBranchUsers WHERE ClientAddressId = ?))",
                i, n, c, "EmployeeName", DataHelper.Contains(f), Ids(s), Ids(s), d, d)
        End Function

        ''' Writes the row but its password (GeneratePassword sets that); the external update marks it external.
        Private Shared Function Update(e As BLEmployeeBasics, external As Boolean) As String
            If Taken(e, e.UserId) Then Return "RecordAlreadyExists"
            e.Password = Field("Password", e.UserId) : e.IsExternal = external
            Return If(DataHelper.Update("Users", e) > 0, "RecordSavedSuccessfully", "RecordNotFound")
        End Function

        ''' 0 where the user name, code or e-mail is taken; a random password where none is given.
        Function InsertEmployeeDetails(e As BLEmployeeBasics) As Integer
            If Taken(e, 0) Then Return 0
            e.UserId = 0 : e.Password = If(e.Password, PI.Business.BLUsers.RandomPassword())
            Return DataHelper.Insert("Users", e)
        End Function

        Function UpdateEmployeeDetails(e As BLEmployeeBasics) As String
            Return Update(e, False)
        End Function

        Function UpdatExternalEmployeeBasic(e As BLEmployeeBasics) As String
            Return Update(e, True)
        End Function

        Function UpdateEmployeeSignatureImage(e As BLEmployeeBasics) As Integer
            Return DataHelper.Execute("UPDATE Users SET SignatureImage = ? WHERE UserId = ?", e.SignatureImage, e.UserId)
        End Function

        Function UpdateEmployeeDetailsOthers(user As Integer, id As Integer, package As String, series As String) As Long
            Return DataHelper.Execute("UPDATE Users SET PackageCode = ?, InvoiceSeries = ?, UpdatedBy = ? WHERE UserId = ?", package, series, user, id)
        End Function

        Function GetEmployeeDetails(id As Long) As List(Of BLEmployeeBasics)
            Return Rows("UserId = ? AND IsExternal = 0", id)
        End Function

        Function GetExternalEmployeeDetails(id As Long) As List(Of BLEmployeeBasics)
            Return Rows("UserId = ? AND IsExternal = 1", id)
        End Function

        Function GetPasswordHistory(id As Long) As List(Of BLEmployeeBasics)
            Return DataHelper.Query(Of BLEmployeeBasics)("SELECT * FROM PasswordHistory WHERE UserId = ? ORDER BY ChangedDate DESC", id)
        End Function

        Function DeleteEmployeeDetails(id As Long) As String
            Return If(DataHelper.Execute("DELETE FROM Users WHERE UserId = ?", id) > 0, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function

        Function GetEmployeesPagingData(i As Integer, n As Integer, ByRef c As Integer, f As String) As List(Of BLEmployeeBasics)
            Return DataHelper.Page(Of BLEmployeeBasics)("SELECT * FROM Users WHERE IsExternal = 0 AND ifnull(EmployeeName, UserName) LIKE ?", i, n, c, "EmployeeName", DataHelper.Contains(f))
        End Function

        Function FilterEmployeeBasic(code As String, login As String, name As String, d As Integer, sex As String, r As List(Of Integer), s As List(Of Integer), i As Integer, n As Integer, ByRef c As Integer, f As String) As List(Of BLEmployeeAddress)
            Return DataHelper.Page(Of BLEmployeeAddress)("SELECT UserId AS EmployeeId, a.* FROM Users LEFT JOIN EmployeeAddress a ON EmployeeId = UserId WHERE ifnull(EmployeeCode, '') LIKE ? AND UserName LIKE ? AND ifnull(EmployeeName, UserName) LIKE ? AND ? IN (0, DesignationId) " &
                "AND ifnull(?, '') IN ('', Sex) AND (? = '[]' OR UserId IN (SELECT EmployeeId FROM EmployeeRegions WHERE RegionId IN (SELECT value FROM json_each(?))))" & Services & " AND ifnull(EmployeeName, UserName) LIKE ?", i, n, c, "EmployeeId",
                DataHelper.Contains(code), DataHelper.Contains(login), DataHelper.Contains(name), d, sex, Ids(r), Ids(r), Ids(s), Ids(s), DataHelper.Contains(f))
        End Function

        Function CheckDuplicateEmployeeCode(v As String, id As Integer) As Integer
            Return Others(id, "EmployeeCode = ?", v)
        End Function

        Function CheckDuplicateEmployeeName(v As String, id As Integer) As Integer
            Return Others(id, "EmployeeName = ?", v)
        End Function

        Function CheckDuplicateEmployeeUserName(v As String, id As Integer) As Integer
            Return Others(id, "UserName = ?", v)
        End Function

        Function CheckDuplicateEmployeeEmail(v As String, id As Integer) As Integer
            Return Others(id, "Email = ?", v)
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
            Return Rows("Email <> ''")
        End Function

        Function GetEmployeeEmailId(id As Integer) As String
            Return Field("Email", id)
        End Function

        Function GetEmployeeFromClient(id As Integer) As Integer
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

        Function GetTechnicoPagingData(i As Integer, n As Integer, ByRef c As Integer, f As String, product As Integer, d As Integer) As List(Of BLEmployeeBasics)
            Return Technicos(f, {product}.Where(Function(p) p <> 0), d, i, n, c)
        End Function

        Shared Function GetAllTechnicoFortheSelectedProducts(s As List(Of Integer)) As List(Of BLEmployeeBasics)
            Return Technicos("", s, 0, 1, Integer.MaxValue, 0)
        End Function

        Function GetAllTechnicoForProductAndDelegation(s As List(Of Integer), d As Integer) As List(Of BLEmployeeBasics)
            Return Technicos("", s, d, 1, Integer.MaxValue, 0)
        End Function

        Function GetERPUserNameAndPassword(id As Integer) As BLEmployeeBasics
            Return DataHelper.QueryFirst(Of BLEmployeeBasics)("SELECT UserId, ERPUserName, ERPPassword FROM Users WHERE UserId = ?", id)
        End Function

        Function UpdateERPUserNameAndPassword(e As BLEmployeeBasics) As Long
            Return DataHelper.Execute("UPDATE Users SET ERPUserName = ?, ERPPassword = ? WHERE UserId = ?", e.ERPUserName, e.ERPPassword, e.UserId)
        End Function
    End Class
End Namespace
