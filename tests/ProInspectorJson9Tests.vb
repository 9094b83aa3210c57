Imports PI.Data
Imports PI.Entity
Imports TELTATRA.Business

''' <summary>
''' Each xUnit test gets a new instance of this class, so the constructor's login and seed rows are
''' rebuilt for every test, and Dispose releases the harness afterwards.
''' </summary>
Public Class ProInspectorJson9Tests
    Implements IDisposable

    ''' <summary>
    ''' The harness has to be logged in before Run is first used, which is why the constructor calls
    ''' Login before it seeds any data.
    ''' </summary>
    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' Receives the total row count through the ByRef parameter of each paging call; because the
    ''' field is shared, each assertion reads the value left by the most recent call.
    ''' </summary>
    Private count As Long

    ''' Entity 1, object 1, sub-object 2, inspection 1 (checklist 7: question 1, answer 2; product 3, execution 5).
    Public Sub New()
        harness.Login()
        ' Rows without explicit IDs get 1, 2, … in insertion order, and the tests depend on that:
        ' establishment 2 is the child of 1, and schedule 1 sits on establishment 2 for product 3.
        DataHelper.Execute("INSERT INTO Entity (clientId, verticalId, entityName, NIF, TechnicoId) VALUES (1, 1, 'Acme', '501', 1);
            INSERT INTO Establishment (clientId, entityId, parentId) VALUES (1, 1, NULL), (1, 1, 1); INSERT INTO Checklist (checklistId, clientId) VALUES (7, 1);
            INSERT INTO CheckListConfig (ID_PI_Checklist, ParentId) VALUES (7, 0), (7, 1); INSERT INTO Schedule (clientId, establishmentId, checklistId, productId) VALUES (1, 2, 7, 3);
            INSERT INTO ChecklistExecution (ID, ID_CH_tblAgendamentor) VALUES (5, 1)")
    End Sub

    ''' <summary>
    ''' Passes the lambda to harness.Call and returns its typed result, so every service call in the
    ''' tests goes through the logged-in harness.
    ''' </summary>
    Private Function Run(Of T)(operation As Func(Of IProInspectorJson, T)) As T
        Return harness.Call(operation)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Public Sub LookupsAndProjectLists()
        ' The search text "cm" should match inside the seeded entity name 'Acme', so exactly one
        ' entity comes back.
        Assert.Single(Run(Function(c) c.GetCustomEntityLookupPaging(1, 1, 1, 1, "cm", 9, 1, count)))
        ' The row count is evaluated before the out value is concatenated, so "12" is 1 returned
        ' row followed by a total of 2, the two seeded establishments.
        Assert.Equal("12", Run(Function(c) c.GetCustomObjectLookupPaging(1, 1, 1, 1, 1, 0, "", 1, 2, count)).Count & count)
        ' Sub-object 2 was seeded with parentId 1, so its single parent is object 1.
        Assert.Single(Run(Function(c) c.GetParentObjectBySubObject(1, 1, 1, 1, 2)))
    End Sub

    <Fact>
    Public Sub ReportsAndTemplates()
        ' Starts empty and is filled through the ByRef parameter; the assertion then checks that a
        ' file exists at that path.
        Dim url = ""
        Assert.True(Run(Function(c) c.GenerateSPFTCertificate(1, 1, 5, url)) AndAlso IO.File.Exists(url))
        ' Execution 6 was never seeded, so certificate generation reports failure.
        Assert.False(Run(Function(c) c.GenerateSPFTCertificate(1, 1, 6, url)))
        ' Adds one PDF format and template 1 for product 3 with two versions. Versions 1 and 2 are
        ' what GetTemplateVersions lists.
        DataHelper.Execute("INSERT INTO ReportFormat (ReportFormatCode) VALUES ('PDF'); INSERT INTO RelatorioTemplate (Description, ProductId) VALUES ('T', 3); INSERT INTO RelatorioTemplateVersion (RelatorioTemplateId) VALUES (1), (1)")
        Assert.Equal("PDF", Run(Function(c) c.GetReportFormats()).Single().ReportFormatCode)
        ' Schedule 1 carries product 3, so the lookup by product and the lookup by schedule should
        ' each find the same single template.
        Assert.Equal({1, 1}, {Run(Function(c) c.GetReportTemplates(3)).Count, Run(Function(c) c.GetReportTemplatesByScheduleID(1)).Count})
        ' Index 1 is the second version, whose expected name is "Version 2".
        Assert.Equal("Version 2", Run(Function(c) c.GetTemplateVersions(1))(1).Name)
        ' For product 3 the result contains 'Acme' with count 1 ("True1"); for product 4 nothing
        ' matches and count drops to 0 ("False0").
        Assert.Equal({"True1", "False0"}, {3, 4}.Select(Function(product) Run(Function(c) c.GetProjectListDetails(1, 1, 1, 1, product, "", "", "cm", 9, 1, count)).Contains("Acme") & count))
        ' Of IDs 1 and 9 only project 1 exists, so one row comes back.
        Assert.Single(Run(Function(c) c.GetBulkProjectbyIds(1, {1, 9})))
    End Sub

    <Fact>
    Public Sub GenericObjects()
        ' Adds establishment 3 for entity 1 with no parent, next to the constructor's 1 and 2.
        DataHelper.Execute("INSERT INTO Establishment (clientId, entityId) VALUES (1, 1)")
        ' IDs 2 and 3 exist and 9 does not, so two objects come back.
        Assert.Equal(2, Run(Function(c) c.GetBulkObjectbyIds(1, 1, 1, 1, 2, {2, 3, 9})).Count)
        ' The CAE text for entity 1 should include its seeded NIF.
        Assert.True(Run(Function(c) c.GetCAEbyEntityID(1, 1, 1, 1, 1)).Contains("501"))
        ' Deleting 3 succeeds once and fails when repeated; deleting object 2 is expected to fail.
        Assert.Equal({True, False, False}, {3, 3, 2}.Select(Function(id) Run(Function(c) c.Delete(1, 1, 1, 1, 2, id, 1))))
    End Sub

    <Fact>
    Public Sub Checklists()
        ' Adds template checklist 8 and links it to object 1 through ObjectChecklistSettings.
        DataHelper.Execute("INSERT INTO Checklist (checklistId, clientId, IsTemplate) VALUES (8, 1, 1); INSERT INTO ObjectChecklistSettings (ChecklistID, ObjectID) VALUES (8, 1)")
        ' Each tuple supplies the last two filter arguments (Item1, Item2); the expected counts
        ' are 1, 2 and 1 for the three combinations.
        Assert.Equal({1, 2, 1}, {(0, 0), (1, 0), (1, 1)}.Select(Function(filter) Run(Function(c) c.GetAllCustomChecklist(1, 1, 1, 1, 0, filter.Item1, filter.Item2)).Count))
        Assert.Equal(2, Run(Function(c) c.GetProjectObjectsChecklists(1, 1, 1, 1)).Count)
    End Sub

    <Fact>
    Public Sub AssetMasterData()
        Dim categoryId = Run(Function(c) c.SaveAssetCategory(1, 1, 1, 1, New AssetCategory With {.EntityId = 1, .Description = "P"}))
        Run(Function(c) c.SaveBrand(1, 1, 1, 1, New Brand With {.EntityId = 1, .Description = "P"}))
        ' Builds the four key/value pairs SaveAssets expects, all set to "1".
        Dim values = {"Description", "SerialNumber", "EntityId", "ContractAssetsId"}.Select(Function(key) New CustomDictionary With {.Key = key, .Value = "1"}).ToList()
        Dim assetId = Run(Function(c) c.SaveAssets(1, 1, 1, 1, values))
        ' Saving the same values a second time returns 0 instead of a new asset ID.
        Assert.Equal(0L, Run(Function(c) c.SaveAssets(1, 1, 1, 1, values)))
        ' Reads the stored asset back as a keyed row and checks that the serial number kept its
        ' value.
        Assert.Equal("1", CStr(Run(Function(c) c.GetAssetbyId(1, 1, 1, 1, 3, assetId))("SerialNumber")))
        DataHelper.Execute("INSERT INTO ContractAssets (ClientId, Description) VALUES (1, 'P')")
        ' Each of the five paging lookups should return exactly one row; count is overwritten by
        ' each call and is not checked here.
        Assert.Equal({1, 1, 1, 1, 1}, {Run(Function(c) c.GetAllAssetCategoryEntitiesPaging(1, 1, 1, 1, categoryId, "", 9, 1, count)).Count, Run(Function(c) c.GetAllAssetCategoryContractsPaging(1, 1, 1, 1, 1, "p", 9, 1, count)).Count, Run(Function(c) c.GetAllAssetBrandContractsPaging(1, 1, 1, 1, 1, "p", 9, 1, count)).Count,
            Run(Function(c) c.GetAllContractAssetsPaging(1, 1, 1, 1, 1, "p", 9, 1, count)).Count, Run(Function(c) c.GetAllAssetMasterPaging(1, 1, 1, 1, 1, "", 9, 1, count)).Count})
    End Sub

    <Fact>
    Public Sub InspectionAssetsCompletionAndClone()
        ' Both are ByRef outputs: errorCode is shared by validation and completion, and info is
        ' filled by CompleteAssetsInspection.
        Dim errorCode = "", info As InspectionCompleteInfo = Nothing
        Dim asset As New InspectionAssets With {.ScheduleId = 1}
        ' The same asset object is saved twice for schedule 1: the first save returns 1 and the
        ' duplicate returns 0.
        Assert.Equal({1L, 0L}, {asset, asset}.Select(Function(item) Run(Function(c) c.SaveInspectionAsset(1, 1, 1, 1, item))))
        Dim ids = Run(Function(c) c.GetInspectionAssets(1, 1, 1, 1, 1)).Select(Function(item) item.InspectionAssetsId).ToList()
        ' With no answers recorded yet, validation marks the asset invalid and sets error code 5,
        ' giving "False5".
        Assert.Equal("False5", Run(Function(c) c.ValidateInspectionAssetDefaultAnswers(1, 1, 1, 1, 1, ids, errorCode)).Single().IsValid & errorCode)
        ' Records one answer on config row 2 for the first asset; the ? placeholder is bound to
        ' ids(0).
        DataHelper.Execute("INSERT INTO ChecklistExecutionDetails (ID_PI_ChecklistConfiguration, ID_PI_InspectionAssets) VALUES (2, ?)", ids(0))
        Assert.Equal("Completed", Run(Function(c) c.CompleteAssetsInspection(1, 1, 1, 1, 1, ids, info, errorCode)).Single().Status)
        ' After completion the error code is "0", schedule 1 is marked Completed, and the single
        ' answer from the earlier step counts as one executed question.
        Assert.Equal({"0", "Completed", 1}, {errorCode, DataHelper.Scalar("SELECT status FROM Schedule"), info.ExecutedQuestionCount})
    End Sub

    <Fact>
    Public Sub CardPinAndSms()
        ' Saving card details twice for the same device is expected to succeed both times.
        Assert.Equal({True, True}, {"D", "D"}.Select(Function(device) Run(Function(c) c.SaveCardDetails(New PTCardDetails With {.DeviceID = device, .CardNumber = device & "2"}))))
        Assert.Equal("D2", Run(Function(c) c.GetCardDetails("D")).CardNumber)
        ' An all-digit PIN is accepted and one with a letter is rejected.
        Assert.Equal({True, False}, {"12", "1a"}.Select(Function(pin) Run(Function(c) c.SaveAddressPINDetails(pin, "D"))))
        ' The SMS is sent when the third argument's day is before the fourth argument's day and
        ' refused when it is after.
        Assert.Equal({True, False}, {"2026-01-01", "2026-03-01"}.Select(Function(day) Run(Function(c) c.SendSMSNotification("911", "Hi", day, "2026-02-01"))))
        DataHelper.Execute("INSERT INTO PI_EmailTemplates (ProductCode, TemplateType, Body) VALUES (3, 'SMS', 'B')")
        Assert.Equal("B", Run(Function(c) c.GetSMSContent(3)).Body)
        ' Empty first and third arguments still let the send succeed.
        Assert.True(Run(Function(c) c.SendSMSToDestination("", "a@b.c", "", "d@b.c", "S", "T")))
        ' Schedule 1 can be cloned; schedule 9 does not exist, so cloning it fails.
        Assert.Equal({True, False}, {1L, 9L}.Select(Function(id) Run(Function(c) c.CloneInspectionDetails(id, "2026-05-01", "", ""))))
        ' The clone is linked back through parentScheduleId and takes the schedule date passed to
        ' CloneInspectionDetails.
        Assert.Equal("2026-05-01", DataHelper.Scalar("SELECT date(scheduleDate) FROM Schedule WHERE parentScheduleId = 1"))
    End Sub
End Class
