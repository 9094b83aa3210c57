Imports PI.Data
Imports PI.Entity

''' <summary>
''' Each test seeds rows with DataHelper.Execute and then runs its whole sequence of service calls
''' inside one Run, so a single harness.Call covers every step and its asserts.
''' </summary>
Public Class PropertyInspectorNotificationTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' These receive values the service writes back: count and total take paging totals, key takes
    ''' the import's message key, and newId takes the saved checklist's ID.
    ''' </summary>
    Private count As Integer, total As Long, key As String, newId As Long

    ''' <summary>
    ''' Adapts an Action to the Func that harness.Call expects. DynamicInvoke on a Sub returns
    ''' Nothing. An assert failing inside arrives wrapped in TargetInvocationException, which still
    ''' fails the test.
    ''' </summary>
    Private Sub Run(test As Action(Of IPropertyInspector))
        harness.Call(Of IPropertyInspector, Object)(Function(service) test.DynamicInvoke(service))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub NotificationMails()
        ' Boiler expires five days ahead and Lift in 2099, so only Boiler should be listed as due.
        ' Template 7 supplies the body '{Description} is due'.
        DataHelper.Execute("INSERT INTO ContractAssets (ID, ClientId, VerticalId, Description, Email, ExpiryDate, ServiceDate) VALUES (1, 1, 1, 'Boiler', 'a@b.c', date('now', '+5 days'), NULL), (2, 1, 1, 'Lift', 'b@b.c', '2099-01-01', NULL);
            INSERT INTO ServiceCommunicationTemplate VALUES (7, 1, 1, 1, 'Due', 'Service', '{Description} is due')")
        ' Taking the mail count before the service runs lets the final assert check for exactly
        ' one new file.
        Dim folder = Directory.CreateDirectory("/tmp/teltatra-test-mail"), mails = folder.GetFiles().Length
        Run(Sub(service)
            Dim due = Function() service.GetEmailNotificationsList(1, 1, 1, 1, 7, 1, 30, False)
            ' Asks to send for assets 1 and 9, although only asset 1 exists.
            Dim send = Function() service.SendEmailNotifications(1, 1, 1, 1, New List(Of Long) From {1, 9}, 7)
            ' Array elements evaluate left to right. The due list holds Boiler, the send returns
            ' True, and the listing taken after the send is empty.
            Assert.Equal({"Boiler", "True", "0"}, {due().Single().Description, send() & "", due().Count & ""})
            ' count, filled by the history query, is reused as an argument to the details query.
            ' The job's JobId then picks the mails of that run.
            Dim job = service.GetAllNotificationHistoryPaging(1, 1, 1, 1, 9, count, "", Date.Today, Date.Today).Single()
            Dim mail = service.GetAllNotificationHistoryDetailsPaging(1, 1, 1, count, "", CInt(job.JobId)).Single()
            ' The stored body is the template with Description filled in, 'Boiler is due', and
            ' 'du' finds one notification entry. Once template 7 is deleted, a further send
            ' returns False.
            Assert.Equal({"Boiler is due", "1", "True", "False"}, {service.GetMailMessagebyId(mail.ID, 1), service.GetAllNotificationListPaging("du", 0, 9, Nothing, total).Count & "", service.DeleteServiceTemplate(1, 1, 1, 7) & "", send() & ""})
        End Sub)
        ' One file, not two, because the second send ran after the template was removed and
        ' reported False.
        Assert.Equal(mails + 1, folder.GetFiles().Length)
    End Sub

    <Fact>
    Sub ChecklistMaintenance()
        ' The checklist source is two questions separated by an empty line.
        File.WriteAllLines(harness.DataDirectory & "/a.csv", {"Exits?", "", "Lights?"})
        Run(Sub(service)
            ' Concatenates the Boolean result with key, e.g. True & RecordSavedSuccessfully. The
            ' extension is passed apart from the file name, so the same CSV can be offered as
            ' another type.
            Dim import = Function(extension As String) service.SaveImportChecklist(1, 1, 1, "Fire", 5, 0, harness.DataDirectory, "a", extension, "a.csv", 1, False, key, newId) & key
            Assert.Equal("TrueRecordSavedSuccessfully", import(".csv"))
            Dim checklistId = CInt(newId), questionId = DataHelper.Scalar("SELECT min(ID) FROM CheckListConfig")
            ' Re-importing the same checklist gives FalseRecordAlreadyExists. The same file
            ' offered as .pdf gives FalseInvalidFile.
            Assert.Equal({"Exits?", "True", "FalseRecordAlreadyExists", "FalseInvalidFile"}, {service.GetParentNameById(questionId), service.ValidateChecklistConvertToTemplate(1, 1, 1, checklistId) & "", import(".csv"), import(".pdf")})
            DataHelper.Execute("INSERT INTO ChecklistExecutionDetails (ID_PI_ChecklistConfiguration) VALUES (?)", questionId)
            ' While an execution row points at a question, DeleteCheckList with False returns
            ' False. Once the configurations are removed, DeleteCheckList with True succeeds, and
            ' a repeat on the same ID returns False.
            Assert.Equal({True, False, True, False, True}, {service.CheckCheckListExecutionDetailDependencyRecords(checklistId), service.DeleteCheckList(1, 1, 1, checklistId, False),
                service.DeleteChecklistConfigurationsByChecklistId(checklistId), service.DeleteCheckList(1, 1, 1, checklistId, True), service.DeleteCheckList(1, 1, 1, checklistId, False)})
        End Sub)
    End Sub

    <Fact>
    Sub ResultTypesAndLookupValues()
        Run(Sub(service)
            Dim resultType = Function(id As Long) service.SaveResultType(New ChecklistResultType With {.ID = id, .ServiceTypeId = 3, .Description = "Pass"})
            Dim lookupValue = Function(id As Long) service.SaveLookupValues(New BLLookupValues With {.LookupValuesId = id, .LookupMasterId = 4, .Description = "Red"})
            Dim typeId = resultType(0), valueId = lookupValue(0)
            ' A second save of ID 0 with the same description returns 0, and saving typeId returns
            ' typeId. A lookup value saved with ID 0 or the unknown ID 99 returns 0, and 're'
            ' finds 'Red'.
            Assert.Equal({0, typeId, 1, 0, 0, 1}, {resultType(0), resultType(typeId), service.GetAllResultTypePaging(3, 0, 9, Nothing, total).Count, lookupValue(0), lookupValue(99), service.GetPagingLookupValues(4, 1, 9, count, "re", Nothing).Count})
            Assert.Equal({True, False, True, False}, {service.DeleteResultType(typeId), service.DeleteResultType(typeId), service.DeleteLookupValues(valueId), service.DeleteLookupValues(valueId)})
        End Sub)
    End Sub

    <Fact>
    Sub CriticalCombinationsAndBookmarks()
        Run(Sub(service)
            Dim combination = Function() service.SaveCriticalCombinations(1, 1, New CriticalCombinations With {.Description = "Leak"})
            Dim detail = Function(combinationId As Long) service.SaveCriticalCombinationsDetails(New CriticalCombinationsDetails With {.CriticalCombinationsId = combinationId, .ChecklistConfigId = 8})
            Dim id = combination(), detailId = detail(id)
            ' Saving 'Leak' again, repeating the detail for the same combination, or adding a
            ' detail to unknown combination 9 each return 0. 'ea' finds 'Leak'.
            Assert.Equal({"Leak", "0", "0", "0", "1", "1"}, {service.GetCriticalCombinationbyId(id).Description, combination() & "", detail(id) & "", detail(9) & "", service.GetAllCriticalCombinationsPaging(1, 1, "ea", 0, 9, Nothing, total).Count & "", service.GetAllCriticalCombinationsDetailsPaging(id, 0, 9, Nothing, total).Count & ""})
            Assert.Equal({True, False, True, False}, {service.DeleteCriticalCombinationsDetails(detailId), service.DeleteCriticalCombinationsDetails(detailId), service.DeleteCriticalCombinations(id), service.GetCriticalCombinationbyId(id) IsNot Nothing})
            Dim bookmark = Function() service.SaveBookmarkMaster(New BookmarkMaster With {.ClientId = 1, .Description = "Owner"})
            Dim bookmarkId = bookmark()
            ' A second 'Owner' bookmark returns 0, and the lowercase search 'ow' still finds
            ' 'Owner'.
            Assert.Equal({"0", "Owner", "Owner", "True"}, {bookmark() & "", service.GetAllBookmarkMaster(1, "ow", 0, 9, Nothing, total).Single().Description, service.GetBookmarkMasterByID(bookmarkId).Description, service.DeleteBookmarkMaster(bookmarkId) & ""})
        End Sub)
    End Sub

    <Fact>
    Sub InspectionMassUpdateAndDynamicList()
        ' I1 has an empty status and product 5, while I2 is Completed with product 6. Neither row
        ' sets inspectorId.
        DataHelper.Execute("INSERT INTO Entity (clientId, verticalId, entityName, createdBy) VALUES (1, 1, 'Acme', 1), (1, 1, 'Beta', 2);
            INSERT INTO Schedule (clientId, establishmentId, scheduleCode, scheduleDate, status, productId) VALUES (1, 1, 'I1', '2026-03-10', '', 5), (1, 1, 'I2', '2026-03-12', 'Completed', 6)")
        Run(Sub(service)
            Dim change = Function(scheduleId As Long) service.InspectionMassUpdate(New List(Of BLMassUpdate) From {New BLMassUpdate With {.scheduleId = scheduleId, .inspectorId = 3}})
            ' The filters leave only I1, and count receives 1. CheckInspectionCreatedForObject(1)
            ' returns 2. The mass update returns True for I1 and False for the completed I2.
            Assert.Equal({"I1", "1", "2", True, False}, {service.GetInspectionListPagingData(1, 9, count, "5", #3/1/2026#, #3/31/2026#, "", "i").Single().scheduleCode, count & "", service.CheckInspectionCreatedForObject(1) & "", change(1), change(2)})
            Dim filters = New List(Of BLListFilterColumns) From {New BLListFilterColumns With {.ColumnName = "entityName", .Value = "a"}}
            ' Both names match 'a'. Sorted entityName DESC with one row per page, the first row is
            ' Beta, and count receives the total of 2.
            Dim projects = service.GetDynamicListPagingData(1, 1, 1, 1, "Projects", "", filters, "entityName DESC", Nothing, 1, 1, count, 1).Tables("Projects")
            Assert.Equal({"Beta", "2"}, {projects.Rows(0)("entityName"), count & ""})
            Assert.ThrowsAny(Of FaultException)(Sub() service.GetDynamicListPagingData(1, 1, 1, 1, "No", "", Nothing, Nothing, Nothing, 1, 9, count))
        End Sub)
        ' group_concat skips NULLs, so '3' means I1 got inspector 3 while I2's inspectorId stayed
        ' NULL.
        Assert.Equal("3", DataHelper.Scalar("SELECT group_concat(inspectorId) FROM Schedule") & "")
    End Sub
End Class
