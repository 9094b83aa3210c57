Imports PI.Data
Imports PI.Entity

Public Class PropertyInspector10Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new class instance for each test and calls Dispose after it, so each test
    ''' gets its own harness. count and activeCount are only slots that the paging calls fill and
    ''' the assertions read back.
    ''' </summary>
    Private ReadOnly harness As New Harness()
    Private count, activeCount As Long

    Private Sub Run(test As Action(Of IPropertyInspector))
        ' Action returns nothing, so it is wrapped in a Function whose DynamicInvoke result is
        ' Nothing. An assertion that fails inside surfaces wrapped in a TargetInvocationException.
        harness.Call(Of IPropertyInspector, Object)(Function(service) test.DynamicInvoke(service))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub EntityTypesCataloguesAndSeals()
        Run(Sub(service)
            Dim firm As New EntityType With {.Description = "Co", .ClientId = 1}
            Dim id = service.SaveEntityType(firm)
            ' String.Join evaluates its arguments left to right, so the calls run in that order
            ' and count is read just after the paging call that sets it. Saving the same object a
            ' second time yields 0, and deleting the same id twice gives True, then False.
            Assert.Equal("Co 0 1 1 True False", String.Join(" ", service.GetEntityTypebyID(id).Description, service.SaveEntityType(firm),
                service.GetAllEntityTypesPaging(1, "co", 0, 9, Nothing, count).Count, count, service.DeleteEntityType(id), service.DeleteEntityType(id)))
            Dim yearly As New ContractType With {.ClientId = 1, .VerticalId = 2, .Description = "Year"}
            service.SaveAssetCategory(1, 1, 2, 1, New AssetCategory With {.Description = "Gas"})
            Dim seal As New Seals With {.SealNumber = "S1"}
            service.SaveSeals(New Seals With {.SealNumber = "S2"})
            ' Trace: Gas, one paging hit, delete True. The contract type saves give 1, then 0 for
            ' the repeat. S2 was saved first, so S1 gets id 2 and its repeat save gives 0. The
            ' seal paging call returns a single row while count is 2, both seals.
            Assert.Equal("Gas 1 True 1 0 Year 1 True 2 0 S1 2 2 True", String.Join(" ", service.GetAssetCategorybyID(1).Description, service.GetAllAssetCategoryPaging(1, 2, "as", 0, 5, Nothing, count).Count,
                service.DeleteAssetCategory(1), service.SaveContractType(yearly), service.SaveContractType(yearly), service.GetContractTypebyID(1).Description,
                service.GetAllContractTypePaging(1, 2, "", 0, 5, Nothing, count).Count, service.DeleteContractType(1), service.SaveSeals(seal),
                service.SaveSeals(seal), service.GetSealsbyID(2).SealNumber, service.GetAllSealsPaging("", 1, 1, "SealNumber DESC", count).Single().SealsId, count, service.DeleteSeals(2)))
        End Sub)
    End Sub

    <Fact>
    Sub Employees()
        Run(Sub(service)
            Dim employee As New UserDetails With {.UserName = "ana"}
            ' The role list holds a Nothing between 3 and 5. The later update with {3} must leave
            ' exactly one role, because Single() is applied to GetEmployeeRolesByID.
            Dim id = service.SaveUserDetails(1, 1, employee, {3, Nothing, 5})
            employee.UserId = id : employee.IsActive = False
            ' Expected: a second new user named ana gives 0, the update of the saved user returns
            ' its id 2, two employees exist in all, and activeCount reads 1 after the last paging
            ' call that takes it.
            Assert.Equal("0 2 3 1 ana  2 1 1 1 1 1 True", String.Join(" ", service.SaveUserDetails(1, 1, New UserDetails With {.UserName = "ana"}, Nothing), service.SaveUserDetails(1, 1, employee, {3}), service.GetEmployeeRolesByID(id).Single(),
                service.SaveUserAddress(employee), service.GetEmployeeByID(id).UserName, service.GetEmployeeDetailsByID(1, id).Password, service.GetAllEmployee(1, 1).Count,
                service.GetAllEmployeeListPaging(1, 1, "an", 0, 9, Nothing, count, 2, 1, True).Count, count, service.GetAllEmployeeListPaging(1, 1, "", 0, 9, Nothing, count, 0, id).Count,
                service.GetAllEmployeeListPaging(1, 0, "", 0, 9, Nothing, count, 1, activeCount).Single().UserId, activeCount, service.DeleteUserDetails(id, 1, 1)))
        End Sub)
    End Sub

    <Fact>
    Sub ProductsRegionsAndLicence()
        ' Seeded before Run so that team lead 9 has employee 1. This is why GetProductsbyTeamID(9)
        ' must list the same products as user 1.
        DataHelper.Execute("INSERT INTO TeamConfigurationEmployee (LeadId, EmployeeId) VALUES (9, 1)")
        Run(Sub(service)
            service.SaveUsersProduct(1, {4, 6}.ToList(), 4, 8)
            service.ProvideProductAccessToUser(1, 1, 1, 1, 1, 7)
            service.SaveUsersRegion(1, {2, 3}.ToList(), New Integer?() {5, Nothing}.ToList())
            ' Trace: products 4 and 6, plus 7 from ProvideProductAccessToUser, appear twice (for
            ' user 1, then for team 9). Then come default checklist 8, regions 2 and 3, and
            ' designations 5 and 0, with the Nothing entry read back as 0.
            Assert.Equal({4, 6, 7, 4, 6, 7, 8, 2, 3, 5, 0}, service.GetProductsbyUserID(1).Concat(service.GetProductsbyTeamID(9)).Concat({service.GetUsersDefaultProductChecklist(1).Single().ChecklistId}).
                Concat(service.GetRegionsbyUserID(1)).Concat(service.GetRegionsAndDesignationsByUserID(1).Values))
            Dim licence As New UserLicenseInfo With {.UserId = 1}
            ' Granting product 7 again reports RecordAlreadyExists. Region deletion succeeds once
            ' and then returns False.
            Assert.Equal("RecordAlreadyExists True False 1 1 1", String.Join(" ", service.ProvideProductAccessToUser(1, 1, 1, 1, 1, 7), service.DeleteAllUsersRegion(1), service.DeleteAllUsersRegion(1), service.SaveUserLicenseInfo(licence), service.SaveUserLicenseInfo(licence), service.GetUserLicenseInfoByUserID(1).LicenseInfoId))
        End Sub)
    End Sub

    <Fact>
    Sub ExternalUsers()
        Run(Sub(service)
            Dim user As New ExternalUser With {.EmailId = "a@b", .Password = "one"}
            user.ExternalUserId = service.SaveExternalUserDetailsForEntityAndObject(user, 4, 1, Nothing, False)
            user.Password = "two"
            ' Each call appends the stored Password and EstablishmentId of the single ExternalUser
            ' row to the save's return value, so one string shows both.
            Dim save = Function(changePassword As Boolean) service.SaveExternalUserDetailsForEntityAndObject(user, Nothing, Nothing, Nothing, changePassword) & DataHelper.Scalar("SELECT Password || EstablishmentId FROM ExternalUser")
            ' A new user with an email already in use gives 0. save(False) keeps the stored
            ' password one and establishment 4, even though the object holds two and Nothing is
            ' passed. Only save(True) stores two.
            Assert.Equal("0 1one4 1two4", String.Join(" ", service.SaveExternalUserDetailsForEntityAndObject(New ExternalUser With {.EmailId = "a@b"}, Nothing, 1, Nothing, False), save(False), save(True)))
        End Sub)
    End Sub
End Class
