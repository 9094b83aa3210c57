Imports PI.Data
Imports PI.Entity
Imports TELTATRA.Business

Public Class PropertyInspector11Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' Out slots that paging and save calls fill and that later elements of the same argument list
    ''' read.
    ''' </summary>
    Private count As Long
    Private pageCount As Integer
    Private messageKey As String

    ''' <summary>
    ''' The setup SQL runs before the service call. The test's values are joined with single spaces
    ''' and compared as one string.
    ''' </summary>
    Private Sub Run(expected As String, test As Func(Of IPropertyInspector, Object()), Optional setup As String = Nothing)
        If setup IsNot Nothing Then DataHelper.Execute(setup)
        ' String.Join writes Nothing elements as empty text, so a missing result shows up as a
        ' double space in the expected string.
        Assert.Equal(expected, harness.Call(Of IPropertyInspector, String)(Function(service) String.Join(" ", test(service))))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub UserScope()
        ' The same object is saved twice, and the second save is expected to return 0.
        Dim equipment As New UserEquipments With {.UserId = 1, .EquipmentId = 3, .SerialNumber = "9"}
        ' The filter gau finds the equipment code Gauge inserted by the setup. The entity and
        ' establishment save and delete calls are expected to return -1, while SelectedEntityCount
        ' and both AccessAll calls return 1.
        Run("1 0 1 9 True -1 1 1 -1 -1 1 -1", Function(service) {service.SaveUserEquipment(equipment), service.SaveUserEquipment(equipment), service.GetAllUserEquipmentsPagingByEmployeeID(1, "gau", 0, 9, Nothing, count, 1).Count,
            service.GetEquipmentSerialNumberByID(1).SerialNumber, service.DeleteUserEquipment(1), service.SaveUserEntity(1, 1, 4, False), service.SelectedEntityCount(1), service.AccessAllEntity(1, True), service.DeleteUserEntity(1, 1, 4, True),
            service.SaveUserEstablishment(1, 1, 5, False), service.AccessAllEstablishment(1, True), service.DeleteUserEstablishment(1, 1, 5, True)}, "INSERT INTO Equipment (EquipmentId, Code) VALUES (3, 'Gauge')")
    End Sub

    <Fact>
    Sub ObjectDataAndMassUpdate()
        ' The unknown table name Nope yields Nothing, hence the double space.
        ' MassUpdateCheckListExecutionDatas gets schedules 7 and 8 but is expected to report 1,
        ' because the setup puts schedule 8 under client 2.
        Run("7  1 True 40 True 1", Function(service) {service.GetRecordLogInfoByID("establishment", "5").CreatedBy,
            service.GetRecordLogInfoByID("Nope", "5"), service.GetObjectDetails(5, 1).clientId, service.CloneProjectObject(1, 1, 1, {5}, 2, 0), service.GetAttributesValuesByInternalTableID(6)(0).AttributeValue, service.Delete(1, 1, 1, 1, 2, 6, 0),
            service.MassUpdateCheckListExecutionDatas(1, 1, {7, 8}, {New CustomDictionary With {.Key = "Status", .Value = "Closed"}}.ToList())}, "INSERT INTO Establishment (establishmentId, clientId, createdBy) VALUES (5, 1, 7); INSERT INTO DynamicAttributes (ClientId, ObjectId, AttributeValue) VALUES (1, 5, '40'); INSERT INTO Schedule (scheduleId, clientId, status) VALUES (7, 1, 'Open'), (8, 2, 'Open')")
    End Sub

    <Fact>
    Sub LookupsAndAccessLevels()
        Dim red As New DynamicLookup With {.Description = "Red"}
        ' Argument order fixes the sequence: the duplicate save returns 0 and
        ' isExistsDynamicLookup returns True before the update renames id 1 to Blue. The
        ' commission plan query finds Gold for 2024, the year seeded.
        Run("1 0 True 1 Gold 1 Audit Home 1 True", Function(service) {service.SaveDynamicLookup(red), service.SaveDynamicLookup(red), service.isExistsDynamicLookup(red), service.UpdateDynamicLookup(New DynamicLookup With {.DynamicLookupId = 1, .Description = "Blue"}),
            service.GetAllLookupCommissionPlans(1, 1, 1, 2024, "")(0).Name, service.SaveAccessLevel(1, 0, "Audit", 1), service.GetAllAccessLevelPaging(1, "aud", 0, 9, "Name", count)(0).Name,
            service.GetAllEnterpriseShlokUI(1, 1, 1, UI_Type.Web, 2)(0).Name, service.GetAllEnterpriseShlokUI_AccessLevels(1, 1)(0).IdShlok_UI, service.DeleteAccessLevelNew(1)},
            "INSERT INTO CommissionPlan (ClientId, VerticalId, LanguageId, Year, Description) VALUES (1, 1, 1, 2024, 'Gold'); INSERT INTO SHLOK_UI (ClientId, UIType, Name) VALUES (1, 1, 'Home'), (1, 1, 'Admin'); INSERT INTO _SHLOK_UI_AccessLevels (IdShlok_UI, GroupId, CanView) VALUES (1, 1, 1); INSERT INTO UserGroupUsers (UserGroupId, UserId) VALUES (1, 2)")
    End Sub

    <Fact>
    Sub ICarIntegration()
        ' Before the service is called, an Acme record is posted to the outside service for each
        ' ERP kind, so the refresh and list calls have data to read.
        For Each kind In {"companies", "workshops", "sectionworkshops", "brands", "brandassociates"}
            ' Call is needed because a VB statement cannot start with New.
            Call New Net.WebClient().UploadString(BaseBusiness.GetSetting("OutsideServicesURL") & "erp/" & kind, "{name:'Acme',companyId:'5'}")
        Next
        Run("1 1 1 Acme 1 Acme Acme Acme 1", Function(service)
            ' RefreshAllBrands runs twice. The closing count over Brand JOIN BrandAssociate, a
            ' cross join here, must be 1. So the repeat adds no second brand row, and exactly one
            ' associate row exists.
            service.RefreshAllBrands(1, 1) : service.RefreshAllBrands(1, 1) : service.RefreshAllBrandsAssociate(1, 1)
            Return {service.SaveOrUpdateICarIntegrationSettings(New BLICarIntegration With {.ClientId = 1}, messageKey), service.GetICarIntegrationSettings(1).ClientId,
            service.SaveData(New BLICarCompanyInfo With {.ClientId = 1, .CompanyName = "Acme"}), service.GetDatabyClientAddressId(1).CompanyName, service.DeleteData(1), service.GetAllCompany(1, 1)(0).Description,
            service.GetAllWorkshops(1, 1, "5")(0).Description, service.GetAllSectionWorkshops(1, 1)(0).Description, DataHelper.Scalar("SELECT count(*) FROM Brand JOIN BrandAssociate")}
        End Function)
    End Sub

    <Fact>
    Sub ResultsAndChecklistGroups()
        Dim group As New BLProductChecklistGroup With {.ProductId = 4, .Description = "Fire"}
        ' UpdateResult and DeleteResultData return message keys rather than numbers. The second
        ' checklist group save returns 0 and sets messageKey to RecordAlreadyExists, which the
        ' next argument reads. pageCount is read right after each paging call.
        Run("1 1 1 RecordSavedSuccessfully Ok RecordDeletedSuccessfully 1 0 RecordAlreadyExists 1 Fire 1", Function(service) {service.InsertResult(New BLPIResultDescription With {.ProductId = 4, .Description = "Pass"}),
            service.GetResultsDescription(0, 9, pageCount, 4, Nothing).Count, pageCount, service.UpdateResult(New BLPIResultDescription With {.PIResultDescriptionId = 1, .Description = "Ok"}), service.GetResultData(1).Description, service.DeleteResultData(1),
            service.SaveProductChecklistGroup(group, messageKey), service.SaveProductChecklistGroup(group, messageKey), messageKey, service.GetProductChecklistGroup(0, 9, pageCount, 4, Nothing).Count,
            service.GetProductChecklistGroup(1).Description, service.DeleteProductChecklistGroup(1)})
    End Sub
End Class
