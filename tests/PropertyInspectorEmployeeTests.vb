Imports PI.Data

Public Class PropertyInspectorEmployeeTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' n gets paging totals by reference. L5 filters on id 5, and L0 is an empty list for filters
    ''' left unset.
    ''' </summary>
    Private n As Integer, L5 As New List(Of Integer) From {5}, L0 As New List(Of Integer)

    Private Sub R(test As Action(Of IPropertyInspector))
        harness.Call(Of IPropertyInspector, Object)(Function(s) test.DynamicInvoke(s))
    End Sub

    ''' <summary>
    ''' A shared employee template. Employees changes it, but xUnit builds a new class instance for
    ''' each test, so other tests see the original values.
    ''' </summary>
    Private e As New BLEmployeeBasics With {.UserName = "jo", .EmployeeCode = "E1", .EmployeeName = "Jo", .Email = "jo@x", .clientId = 1, .DesignationId = 3, .PermissionId = 4, .IsTecnico = True}

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub Employees()
        R(Sub(s)
            Dim i = s.InsertEmployeeBasic(e)
            ' Storing the returned id makes the later calls and updates target the inserted row.
            e.UserId = i : e.EmployeeName = "Joe"
            ' The reinsert returns 0. The name check for "Jo" that excludes the row's own id
            ' returns 0. One paged row plus a total of 2 gives 3, so one employee exists before
            ' the insert. The two detail updates add up to 2.
            Assert.Equal({0, 1, 0, 3, 2, i}, {s.InsertEmployeeBasic(e), s.CheckDuplicateEmployeeCode("E1", 0), s.CheckDuplicateEmployeeName("Jo", i), s.GetEmployeesPagingData(1, 1, n, "").Count + n,
                s.UpdateEmployeeSignatureImage(e) + s.UpdateEmployeeDetailsOthers(1, i, "P", "S"), s.FilterEmployeeBasic("E", "", "", 3, "", L0, L0, 1, 5, n, "J").Single().EmployeeId})
            ' Once the row is deleted, the external update returns RecordNotFound.
            Assert.Equal({"RecordSavedSuccessfully", "Joe", "RecordDeletedSuccessfully", "RecordNotFound"}, {s.UpdateEmployeeBasic(e), s.GetEmployeeDetails(i).Single().EmployeeName, s.DeleteEmployeeDetails(i), s.UpdatExternalEmployeeBasic(e)})
        End Sub)
    End Sub

    <Fact>
    Sub LookupsAndTechnicians()
        R(Sub(s)
            Dim i = s.InsertEmployeeBasic(e)
            s.InsertEmployeeService({New BLEmployeeServices With {.EmployeeId = i, .ServiceId = 5}}.ToList())
            ' The ? placeholder is bound to i, so the new employee is linked to address 9, which
            ' GetTechnicoPagingData filters on.
            DataHelper.Execute("INSERT INTO CompanyBranchUsers (EmployeeId, ClientAddressId) VALUES (?, 9)", i)
            ' The list for client 1 counts 2 employees, and delegation 8 has no technician.
            Assert.Equal({2, 4, i, 1, 1, 0, 4}, {s.GetAllEmployeeDetails(1).Count, s.GetEmployeePermissionId(i), s.GetEmployeeIdsForServices(L5).Single(),
                s.GetTechnicoPagingData(1, 5, n, "J", 5, 9).Count, s.GetAllTechnicoFortheSelectedProducts(L5).Count, s.GetAllTechnicoForProductAndDelegation(L5, 8).Count, s.GetEmployeeEmailId(i).Length})
        End Sub)
    End Sub

    <Fact>
    Sub Passwords()
        Dim d = Directory.CreateDirectory("/tmp/teltatra-test-mail"), m = d.GetFiles().Length, p = ""
        R(Sub(s)
            p = s.GeneratePassword(1, 1, 1, "", 1, True)
            ' "admin" is found in the history and "new" is not. The expected True and False line
            ' up with those, so the check appears to return True when a password is absent from
            ' history.
            Assert.Equal({True, False, True}, {s.CheckExistingPassword(1, p, 1), s.CheckHistoryPassword(1, "admin", 1), s.CheckHistoryPassword(1, "new", 1)})
            Assert.Equal("admin", s.GetPasswordHistory(1).Single().Password)
            Assert.Equal(4L, -s.PasswordSendEmail(p, "A", "admin", "a@x") + s.SendExternalUserPassword("q", "B", "b", "b@x") + s.UpdateERPUserNameAndPassword(New BLEmployeeBasics With {.UserId = 1, .ERPUserName = "e"}) + s.GetERPUserNameAndPassword(1).ERPUserName.Length)
        End Sub)
        Assert.Equal(m + 2, d.GetFiles().Length)
        ' A second harness call, resolving ITransactions, logs in with the generated password and
        ' expects a non-empty token.
        Assert.NotEmpty(harness.Call(Of ITransactions, String)(Function(c) c.UserLoginGenerateToken("admin", p)))
    End Sub

    <Fact>
    Sub Licences()
        R(Sub(s)
            Dim l = Function(c, u, k) s.SaveORUpdateLicenseInfo(New BLLicenseInfo With {.ClientId = c, .UserId = u, .LicenseKey = k})
            ' A second key for the same client and user updates row 1. A key with user 0 is stored
            ' separately as row 2. An unknown LicenseInfoId 9 returns 0.
            Assert.Equal({1, 1, 2, 0}, {l(1, 1, "A"), l(1, 1, "B"), l(1, 0, "C"), s.SaveORUpdateLicenseInfo(New BLLicenseInfo With {.LicenseInfoId = 9})})
            ' The user licence now holds "B" after the overwrite, and the client licence holds
            ' "C".
            Assert.Equal("B C", s.GetUserLicenseInfo(1).LicenseKey & " " & s.GetClientLicenseInfo(1).LicenseKey)
        End Sub)
    End Sub

    <Fact>
    Sub UserEquipment()
        ' Seeds history rows for equipment 3 and 4, so the history for 3 holds one row.
        DataHelper.Execute("INSERT INTO EquipmentHistory (EquipmentId) VALUES (3), (4)")
        R(Sub(s)
            Dim u As New PI.Entity.UserEquipments With {.UserId = 1, .EquipmentId = 3, .SerialNumber = "S"}
            ' A duplicate save returns 0. Searching "zz" finds nothing.
            Assert.Equal({1, 0, 1, 1, 0, 1}, {s.SaveORUpdateUserEqipment(u), s.SaveORUpdateUserEqipment(u), s.CheckDuplicateUserEquipment(3, 0, 1),
                s.GetPagingUserEquipment(1, 5, n, "S", 1).Count, s.GetPagingUserEquipment(1, 5, n, "zz", 1).Count, s.GetAllEquipmentHistory(3).Count})
            ' Setting the id turns the next save into an update of row 1, which returns 1.
            u.UserEquipmentId = 1 : u.SerialNumber = "T"
            Assert.Equal("1T", s.SaveORUpdateUserEqipment(u) & s.GetUserEquipmentsInfo(1, 0).Single().SerialNumber)
            Assert.Equal({True, False}, {s.DeleteUserEquipments(1), s.DeleteUserEquipments(1)})
        End Sub)
    End Sub
End Class
