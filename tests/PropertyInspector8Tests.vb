Imports PI.Data
Imports PI.Entity

''' <summary>
''' Tests for IPropertyInspector covering user groups, product entities and settings, letters,
''' client lookups, contacts, locations, rigs and object categories. Each test compares one array of
''' call results with an expected array.
''' </summary>
Public Class PropertyInspector8Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' Output fields written by reference by paging calls. total receives Long record counts.
    ''' </summary>
    Private count As Integer, total As Long

    ''' <summary>
    ''' The seed SQL runs first, then all calls happen inside one harness call. Assert.Equal
    ''' compares the arrays element by element with Equals, so a boxed Long 1L does not equal an
    ''' Integer 1. The L and D suffixes in the expected arrays must therefore match each method's
    ''' return type.
    ''' </summary>
    Private Sub Check(sql As String, expected As Object(), test As Func(Of IPropertyInspector, Object()))
        If sql > "" Then DataHelper.Execute(sql)
        Assert.Equal(expected, harness.Call(test))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact> Sub CompanyUsersAndUserGroups()
        Dim group As New BLUserGroup With {.BusinessVerticalId = 1, .Description = "G"}
        ' Save returns 1L, then 0L for the duplicate, and Delete returns 1L then 0L. The lowercase
        ' "g" filter finds "G". After the delete, GetUserGroupById(1) returns Nothing.
        Check("", {True, 1L, 0L, "G", 1, 1, 1L, 0L, Nothing}, Function(c) {c.InsertCompanyUsers(5, 1, 1),
            c.SaveOrUpdateUserGroup(group), c.SaveOrUpdateUserGroup(group), c.GetUserGroupById(1).Description, c.GetPagingUserGroup(1, 9, "g", count).Count, count, c.DeleteUserGroup(1), c.DeleteUserGroup(1), c.GetUserGroupById(1)})
    End Sub

    <Fact> Sub ProductEntityTypes()
        Dim link As New BLProductEntity With {.ProductId = 3, .EntityTypeId = 1, .IsMandatory = True}
        ' The mandatory check reports True for type "E" while the link exists and False after
        ' DeleteProductEntity.
        Check("INSERT INTO EntityType (EntityType, Description) VALUES ('E', 'Owner')", {1L, 0L, True, "Owner", 1, 1, True, True, False}, Function(c) {c.SaveProductEntity(link), c.SaveProductEntity(link),
            c.CheckDuplicationForProductEntity(3, 1, 0), c.GetProductEntity(1).EntityTypeDescription, c.GetPagingProductEntity(1, 9, count, "own", 3).Count, count,
            c.CheckProductEntityMandatory(3, "E"), c.DeleteProductEntity(1), c.CheckProductEntityMandatory(3, "E")})
    End Sub

    <Fact> Sub ProductSettingsAndFees()
        Dim setting As New BLProductSettings With {.ClientId = 1, .ProductId = 1, .Fee = 10}
        ' Saving the NIF parameter does not overwrite the stored fee, so Fee stays 10D.
        ' DeleteProductSettings returns the string "True", while DeleteProductSetting returns a
        ' Boolean.
        Check("INSERT INTO PIServiceTypes (ClientId, Description) VALUES (1, 'Gas')", {"Gas", 1L, 0L, True, "Gas", 1, 1L, 10D, True, True, "True", False}, Function(c) {c.GetAllEnterpriceProduct(1, 1).Single().Name,
            c.SaveProductSettings(setting), c.SaveProductSettings(setting), c.CheckDuplicateProductSettings(0, 1, 1), c.GetProductSettingsPagingData(1, 9, count, "gas").Single().ProductName, count,
            c.SaveClientProductParameterSettings(New BLProductSettings With {.ClientId = 1, .ProductId = 1, .NifValidation = True}), c.GetProductSettingsbyClientProduct(1, 1).Fee,
            c.GetProductSettingsDetails(1).Single().NifValidation, c.CheckNifValidationExists(1), c.DeleteProductSettings(1), c.DeleteProductSetting(1)})
    End Sub

    <Fact> Sub Letters()
        Dim mails = Directory.CreateDirectory("/tmp/teltatra-test-mail").GetFiles().Length
        ' Printing with ids 1 and 9 still produces a file. GetLetterPath for 9 yields no file.
        ' EmailScheduleLetter returns 1, while EmailLetter with 5 returns 0.
        Check("INSERT INTO Entity (entityName, email) VALUES ('Owner', 'o@x.pt'); INSERT INTO Establishment (entityId) VALUES (1); INSERT INTO Schedule (establishmentId, productId) VALUES (1, 2)",
            {True, True, True, False, 1, 0}, Function(c) {File.Exists(c.GetScheduleLetterPath(1, 1)), File.Exists(c.PrintScheduleLetter(1, {1, 9}.ToList(), 0)), File.Exists(c.PrintLetter(1, 2, {1}.ToList(), 1, "E", 3)),
            File.Exists(c.GetLetterPath(9, 1, "E", 3)), c.EmailScheduleLetter(1, {1}.ToList(), 1), c.EmailLetter(1, 5, {1}.ToList(), 1, "E", 3)})
        ' Exactly one mail file is expected from the two email calls.
        Assert.Equal(mails + 1, Directory.GetFiles("/tmp/teltatra-test-mail").Length)
    End Sub

    <Fact> Sub ClientBasicsAndUserLookups()
        ' The UPDATE touches every Client row. Because the designation is shown only in
        ' Inspection, the Project lookup returns no users.
        Check("UPDATE Client SET ClientCode = 'C1'; INSERT INTO Designation (DesignationId, ClientId, Description, ShowIn) VALUES (1, 1, 'Eng', 'Inspection');" &
            "INSERT INTO Users (UserName, Password, clientId, verticalId, IsTecnico, DesignationId, EmployeeName) VALUES ('t', 'p', 1, 1, 1, 1, 'Tec')", {"C1", False, "Tec", "en-US", "Tec", 0}, Function(c) {
            c.GetClientCodebyClientID(1), c.CheckNifValidationExists(1), c.GetTechnico().Single().Name, c.GetLanguageCode(1),
            c.GetAllLookUpFunctionalUsers(1, 1, 1, 0, Designation.ShowInTypes.Inspection).Single().Name, c.GetAllLookUpFunctionalUsers(1, 1, 1, 0, Designation.ShowInTypes.Project).Count})
    End Sub

    <Fact> Sub ContactsOfAParent()
        Dim main As New Contacts With {.dbParentId = 4, .dbType = "O", .dbContactName = "Ann", .dbIsMainContact = True}
        ' The paging call sorts by name descending with one row per page, so it returns "Bo" while
        ' total is 2. Both the by-parent lookup and the inspection lookup return the main contact,
        ' "Ann". DeleteContacts(1, False) returns False, and DeleteContacts(1, True) returns True.
        Check("", {1L, 0L, 2L, "Ann", "Bo", 2L, "Ann", False, True}, Function(c) {c.SaveContacts(main), c.SaveContacts(main), c.SaveContacts(New Contacts With {.dbParentId = 4, .dbType = "O", .dbContactName = "Bo"}),
            c.GetContactbyParentId(4, "O").dbContactName, c.GetAllContacts(4, "O", "", 0, 1, "dbContactName DESC", total).Single().dbContactName, total, c.GetContactForInspection(0, 4, 0, 0).dbContactName,
            c.DeleteContacts(1, False), c.DeleteContacts(1, True)})
    End Sub

    <Fact> Sub LocationsAndRigs()
        Dim place As New Location With {.ClientId = 1, .PostalCodeId = 7, .Description = "HQ", .Address = "Rua A"}
        ' GetLocationAddress(1, 7) runs before and after the save. Before, it gives postal code
        ' and locality; after, it gives the stored address "Rua A". The rig seeded on location 1
        ' is still readable after the location is deleted. Rig 2 returns Nothing.
        Check("INSERT INTO PostalCode (PostalCodeId, Code, Locality) VALUES (7, '1000', 'Lisboa'); INSERT INTO Rig (ID_LocationMaster, Description) VALUES (1, 'R1')", {"1000 Lisboa", 1L, 0L, 1, 1L, "Rua A", True, True, "R1", Nothing},
            Function(c) {c.GetLocationAddress(1, 7), c.SaveLocation(place), c.SaveLocation(place), c.GetAllLocationsPaging("h", 0, 9, Nothing, total).Count, total, c.GetLocationAddress(1, 7),
            c.DeleteLocation(1), c.GetLocationbyID(1) Is Nothing, c.GetRigByID(1).Description, c.GetRigByID(2)})
    End Sub

    <Fact> Sub ObjectCategories()
        Dim category As New ObjectCategory With {.Description = "Boiler"}
        ' The "x" filter matches no category. DeleteSubCategory runs after DeleteCategory and
        ' returns False.
        Check("", {1L, 0L, "Boiler", 1L, "Gas", 1, 0, True, False}, Function(c) {c.SaveObjectCategory(category), c.SaveObjectCategory(category), c.GetCategorybyID(1).Description,
            c.SaveSubCategory(New ObjectSubCategory With {.ID_ObjectCategory = 1, .Description = "Gas"}), c.GetSubCategoryByID(1).Description, c.GetAllSubCategoryPaging("", 0, 9, Nothing, 1, total).Count,
            c.GetAllObjectCategoryPaging("x", 0, 9, Nothing, total).Count, c.DeleteCategory(1), c.DeleteSubCategory(1)})
    End Sub
End Class
