Imports DocumentFormat.OpenXml.Packaging
Imports PI.Data
Imports PI.Entity

''' <summary>
''' Tests seed extra rows and call the service through Run, usually folding several results into one
''' string or array so that a single assertion checks them in order. count and errorCode receive
''' ByRef outputs shared by every call in a test.
''' </summary>
Public Class ProInspectorJson8Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    Private count As Long
    Private errorCode As String

    Sub New()
        harness.Login()
        DataHelper.Execute("INSERT INTO Entity (clientId, ID_PI_BPMDefinition) VALUES (1, 1); INSERT INTO Establishment (clientId, entityId, establishmentName, parentId) VALUES (1, 1, 'Plant', 0), (1, 1, 'Wing', 1);
            INSERT INTO Schedule (clientId, establishmentId, productId, scheduleCode, scheduleDate) VALUES (1, 1, 1, 'I1', date()); INSERT INTO PIServiceTypes (ClientId, Description) VALUES (1, 'Gas'), (1, 'Lift'); INSERT INTO EmployeeServices (EmployeeId, ServiceId) VALUES (1, 1)")
    End Sub

    Private Function Run(Of T)(operation As Func(Of IProInspectorJson, T)) As T
        Return harness.Call(operation)
    End Function

    ''' <summary>
    ''' Opens a generated Word file read-only and returns the text of its body; Using closes the
    ''' package before the value is handed back.
    ''' </summary>
    Private Function DocumentText(filePath As String) As String
        Using document = WordprocessingDocument.Open(filePath, False)
            Return document.MainDocumentPart.Document.InnerText
        End Using
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub Lookups()
        DataHelper.Execute("INSERT INTO Lookup (LookupType, Name) VALUES (6, 'B'), (6, 'A'), (7, 'C')")
        ' Wing is the lookup object and Plant is its parent, with count 1. Type 6 yields A then B
        ' although B was inserted first, and the type 7 row is left out.
        Assert.Equal("WingPlant1AB", Run(Function(c) c.GetLookUpObjects(1, 1, 1, 1, 1, 1, "", 9, 1, count).Single().ObjectName & c.GetParentObject(1, 1, 1, 1, 1, "", 9, 1, 1, count, 2, 0, "1").Single().establishmentName &
            count & String.Concat(c.GetLookUpDataItem(6).Select(Function(item) item.Name))))
    End Sub

    <Fact>
    Sub Contacts()
        Dim contact As New BLContacts With {.dbParentId = 1, .dbType = "O", .dbContactName = "Ana"}
        ' The first UpdateContact has no dbID yet returns 1. The two later saves of the same
        ' contact both return 0.
        Assert.Equal({1L, 0L, 0L}, Run(Function(c) {c.UpdateContact(contact), c.InsertContact(contact), c.SaveContacts(New PI.Entity.Contacts With {.dbParentId = 1, .dbType = "O", .dbContactName = "Ana"})}))
        contact.dbID = 1
        contact.dbEmail = "a@x.pt"
        ' With dbID 1 the update returns 1, and each read then sees the single contact with its
        ' new email.
        Assert.Equal("1a@x.pt1Ana", Run(Function(c) c.UpdateContact(contact) & c.GetContactbyParentId(1, "O").dbEmail & c.GetContactListByParentId(1, "O").Count & c.GetContactForInspection(0, 1, 0, 0).dbContactName))
    End Sub

    <Fact>
    Sub TaskWorkflowAndUsers()
        DataHelper.Execute("INSERT INTO TaskWorkflowExecution (ClientId, VerticalId, TaskTypeId, WorkflowId) VALUES (1, 1, 2, 8); INSERT INTO EntityProduct (EntityID, ProductID, UserId) VALUES (1, 1, 1);
            INSERT INTO TaskWorkflowExecutionDetails (WorkflowActivityId, TaskId, UserId, IsDefault) VALUES (3, 5, 1, 1), (3, 5, 2, 0)")
        ' Activity 3 of task 5 has two users, only one of them IsDefault, and the False call lists
        ' 2 while the True call lists 1. Product 2 has no EntityProduct users.
        Assert.Equal({8, 1, 2, 1, 1, 1, 0}, Run(Function(c) {c.GetTaskWorflowExecution(2, 1, 1, 1, 1, 1).WorkflowId, c.GetTaskWorflowExecutionByUserId(5, 1).Count, c.GetTaskWorflowExecutionWorkflowID(3, 5, False).Count,
            c.GetTaskWorflowExecutionWorkflowID(3, 5, True).Count, c.GetInspectionUser(1).Count, c.GetEntityProductUsersList(1, 1).Count, c.GetEntityProductUsersList(1, 2).Count}))
    End Sub

    <Fact>
    Sub Products()
        ' Sorted by Description, the call with 2 and 1 returns Lift with count 2. User 1 has only
        ' service 1 in EmployeeServices, and the 'Lift' search returns none.
        Assert.Equal("GasLiftLift2Gas0", Run(Function(c) String.Concat(c.GetAllEnterpriceProduct(1).Select(Function(product) product.Name)) & c.GetPagingPIServiceType(1, 1, 2, 1, "Description", count, "").Single().Description & count &
            c.GetProductDataPaging(1, "", 9, 1, count).Single().Description & c.GetAllProductByUserPaging(1, 1, "Lift", 9, 1, count).Count))
    End Sub

    <Fact>
    Sub Transfers()
        ' The indexed Select builds Dock0, Dock1 and Dock2, dated today, yesterday and two days
        ' ago. Object 9 is refused with 0, and object 1's two transfers get ids 1 and 2.
        Assert.Equal({0L, 1L, 2L}, Run(Function(c) {9, 1, 1}.Select(Function(objectId, index) c.SaveTransfer(New Transfers With {.EstablishmentId = objectId, .ToLocation = "Dock" & index, .TransferDate = Today.AddDays(-index)})).ToArray()))
        ' Dock1 is the later of object 1's two transfers, so it is reported as the current
        ' location.
        Assert.Equal("Dock1", Run(Function(c) c.GetCurrentLocation(1).ToLocation))
    End Sub

    <Fact>
    Sub TranslationsAndDefaultPage()
        DataHelper.Execute("INSERT INTO Translation (ClientId, VerticalId, LanguageId, IsMobile, ResourceKey, ResourceValue) VALUES (0, 1, 1, 0, 'A', 'Save'), (1, 1, 1, 0, 'A', 'Keep'), (0, 1, 1, 1, 'B', 'Tap');
            INSERT INTO SHLOK_UI (ClientId, UIType, Name) VALUES (1, 1, 'Home'); INSERT INTO _SHLOK_UI_AccessLevels (IdShlok_UI, GroupId, CanView) VALUES (1, 5, 1); INSERT INTO UserGroupUsers (UserGroupId, UserId) VALUES (5, 1)")
        ' Client 1's 'Keep' overrides client 0's 'Save' for key A, and the IsMobile row feeds the
        ' iPad list. Group 5 has a default page only for UIType 1, so UIType 2 gives Nothing.
        Assert.Equal("KeepTapHomeTrue", Run(Function(c) c.GetAllTranslations(1, 1, 1, 0, 9, count).Single().ResourceValue & c.GetAllIPadTranslations(1, 1, 1, 0, 9, count).Single().ResourceValue & c.GetDefaultPage(1, 1, 1, 1).Name & (c.GetDefaultPage(1, 1, 2, 1) Is Nothing)))
    End Sub

    <Fact>
    Sub ReportsHoldTheirData()
        ' 'Leak' is the nonconformity text that the checklist reports are checked for.
        DataHelper.Execute("INSERT INTO CheckListConfig (SortOrder) VALUES (1); INSERT INTO ChecklistExecution (ID_CH_tblAgendamentor) VALUES (1); INSERT INTO TM_Task (ID_PI_ChecklistExecutionDetails) VALUES (1);
            INSERT INTO ChecklistExecutionDetails (ID_PI_ChecklistExecution, ID_PI_ChecklistConfiguration, NonConfirmation) VALUES (1, 1, 'Leak')")
        ' Each call returns a file path that DocumentText opens. Like with * keeps order, so the
        ' texts joined in call order must hold five Leak matches followed by two I1Plant matches.
        Assert.True(Run(Function(c) String.Concat({c.V3GenerateProjectReport(1, 1, 1, 1, 2, 1, 0, errorCode, "DOCX", "FO"), c.V3GenerateReport(1, 1, 1, 1, 0, errorCode, "DOCX", ""), c.GetACTReport(1, 1, 1, 1, 1, 1, 0, errorCode), c.GenerateSPFTReprot(1).ReportPath, c.TaskNonConformityReport(1, 1, 1, 1, 1),
            c.V3GenerateProjectReport(1, 1, 1, 1, 1, 1, 0, errorCode, "DOCX", "FO"), c.EntityDailyReport(1, 1, 1, 1, 1)}.Select(AddressOf DocumentText))) Like "*Leak*Leak*Leak*Leak*Leak*I1Plant*I1Plant*")
        ' For object 9, the returned path and errorCode together must read "4".
        Assert.Equal("4", Run(Function(c) c.GetACTReport(1, 1, 1, 1, 1, 9, 0, errorCode)) & errorCode)
    End Sub

    <Fact>
    Sub WorkOrders()
        DataHelper.Execute("INSERT INTO Schedule (clientId, establishmentId, scheduleCode) VALUES (1, 2, 'I2')")
        ' Each JSON list is measured by counting '{' characters: two work orders, one scheduled,
        ' and none for code I1 with status 2.
        Assert.Equal("2 1 0", Run(Function(c) String.Join(" ", {c.GetAllWorkOrderList(1, 1, 1, "", 9, 1, 0, count), c.GetAllScheduledWorkOrderList(1, 1, 1, "", 9, 1, 0, count), c.GetAllWorkOrderList(1, 1, 1, "I1", 9, 1, 2, count)}.Select(Function(json) json.Split("{"c).Length - 1))))
    End Sub
End Class
