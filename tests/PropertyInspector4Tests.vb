Imports PI.Data

Public Class PropertyInspector4Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance for every Fact, so each test gets its own harness, and Dispose
    ''' releases it when the test ends.
    ''' </summary>
    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' Both are passed ByRef to service calls, which write into them, and are read later in the
    ''' same array literal: count receives paging totals and key receives a result code.
    ''' </summary>
    Private count As Integer, key As String
    ''' <summary>
    ''' Result strings the service returns for save, delete, not-found and duplicate outcomes;
    ''' assertions compare return values and ByRef keys against them directly.
    ''' </summary>
    Const Saved = "RecordSavedSuccessfully", Deleted = "RecordDeletedSuccessfully", Missing = "RecordNotFound", Taken = "RecordAlreadyExists"

    ''' Project 1: object 1 over 2, which technician 2 inspects (checklist 5).
    Private Sub Run(test As Action(Of IPropertyInspector))
        ' Checklist 6 has an empty name so a second, unscheduled service can be linked later, and
        ' the seeded ProjectServices pair (2, 5) makes any later insert of that pair a duplicate;
        ' relatorioTypeId 3 on both objects is what the report-template test relies on.
        DataHelper.Execute("INSERT INTO Establishment (establishmentId, entityId, parentId, relatorioTypeId) VALUES (1, 1, 0, 3), (2, 1, 1, 3); INSERT INTO Checklist (checklistId, checklistName) VALUES (5, 'Gas'), (6, '');
            INSERT INTO Schedule (establishmentId, checklistId, inspectorId) VALUES (2, 5, 2); INSERT INTO ProjectServices (ProjectObjectId, ServiceId) VALUES (2, 5)")
        ' The rows are inserted before the harness call so they already exist when the service
        ' runs; the Action is wrapped as a Func returning Object because Call is generic over a
        ' result type, and DynamicInvoke of a Sub yields Nothing.
        harness.Call(Of IPropertyInspector, Object)(Function(service) test.DynamicInvoke(service))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub ProjectDocuments()
        ' Both documents belong to project 1 with ParentId 0, yet GetProjectDocument(1) is
        ' expected to return exactly one row, the one named A.
        DataHelper.Execute("INSERT INTO ProjectDocuments (ProjectId, ParentId, DocumentName) VALUES (1, 0, 'A'), (1, 0, 'B')")
        Run(Sub(service)
            Dim document = service.GetProjectDocument(1).Single()
            document.DocumentName = "B"
            ' Renaming A to B clashes with the existing B, so the update returns "0" and sets key
            ' to Taken; the first delete of document 1 succeeds and the repeat reports Missing.
            ' key must sit after the update call, because its value is read only when that element
            ' is reached.
            Assert.Equal({"0", Taken, Deleted, Missing}, {service.UpdateProjectDocumentData(document, Nothing, key), key, service.DeleteProjectDocument(1), service.DeleteProjectDocument(1)})
        End Sub)
    End Sub

    <Fact>
    Sub ProjectServices()
        Run(Sub(service)
            Dim boiler As New BLProjectServices With {.ProjectObjectId = 2, .ServiceId = 5}
            ' The pair (2, 5) was seeded by Run, so a single insert of it reports Taken.
            Assert.Equal(Taken, service.InsertProjectServices(boiler))
            ' The leading 1L gives the expected array type Long, so the mix of Integer and Long
            ' results compares as numbers. Trace: the bulk insert counts only the new (1, 6) link,
            ' leaving 2 services with 1 unscheduled; deleting object 2 returns 0 while it still
            ' has a schedule, removing that schedule returns 1, and deleting object 1 then reports
            ' 2.
            Assert.Equal({1L, 2, 1, 1, 1, 2, 1, 0, 1, 2}, {service.InsertAllProjectServices({boiler, New BLProjectServices With {.ProjectObjectId = 1, .ServiceId = 6}}.ToList()), service.GetAllProjectServices("WzFd").Count,
                service.GetUnsechduleService(1, 0).Count, service.UpdateProjectServices(1, 8, True), service.DeleteProjectServices(1), service.GetTechnicoWiseObject(1, 2).Single().establishmentId,
                service.GetTechnicoWiseGO(1, 2).Single().establishmentId, service.DeleteProjectObjects(2), service.DeleteProjectObjectsInSchedule(2), service.DeleteProjectObjects(1)})
        End Sub)
    End Sub

    <Fact>
    Sub ExecutionsAndPhotos()
        Run(Sub(service)
            ' The same photo object goes into the list twice to check that the duplicate is not
            ' counted.
            Dim photo As New BLPhotoManagement With {.AgendamentorId = 1, .PhotoAttachement = "a"}
            ' Inserting the doubled list yields 1 and the duplicate check finds that one row;
            ' deleting by name "a" returns 1, then 0 once it is gone.
            Assert.Equal({1, 1, 1, 0}, {service.InsertPhotoNamesWeb({photo, photo}.ToList()), service.CheckPhotosDuplicate("a", 0, 1, 0, 0, 0), service.DeletePhotoServiceweb("a"), service.DeletePhotoServiceweb("a")})
            ' Only the first execution has an observation containing "lea", so the text filter
            ' finds 1 while GetProjectServiceExecution returns both; the second delete returns
            ' False because nothing is left.
            Assert.Equal({True, True, True, True, False}, {service.EditProjectServiceExecution({New BLProjectServiceExecution With {.ProjectId = 1, .Observacoes = "Gas leak"}, New BLProjectServiceExecution With {.ProjectId = 1}}.ToList()),
                service.FilterServiceExecutionData(1, 0, 0, 0, 0, "", "", False, True, False, False, False, "lea", 0).Count = 1, service.GetProjectServiceExecution(1, 0).Count = 2, service.DeleteServiceExecutionData(1), service.DeleteServiceExecutionData(1)})
        End Sub)
    End Sub

    <Fact>
    Sub ReportTemplates()
        Run(Sub(service)
            Dim part As New BLRelatorioSubTemplate With {.Description = "P", .RelatorioTypeId = 3}
            ' Appending "" turns the count into a String so the whole array is String. A repeat
            ' insert of the same part returns "0", and a repeat delete reports Missing.
            Assert.Equal({"1", "0", "1", Deleted, Missing}, {service.InsertRelatorioSubTemplate(part), service.InsertRelatorioSubTemplate(part), service.GetRelatorioObjectBasedRelatotioType(1).Count & "", service.DeleteRelatorioSubTemplate(1), service.DeleteRelatorioSubTemplate(1)})
            Dim template As New BLRelatorioTemplate With {.Description = "A", .Document = "D"}
            Dim version As New BLRelatorioTemplateVersion With {.RelatorioTemplateId = 1, .Document = "v1"}
            ' The first template insert links checklist 5 and returns "1"; inserting it again
            ' without services returns "0". The inner version insert runs before
            ' GetDocumentMainVersion, so the second version's id is looked up and still gives
            ' "v1", while the main version id reported afterwards is 2; updating with version 9
            ' reports Missing.
            Assert.Equal({"1", "0", "D", "Gas", "1", "v1", "2", Missing, "True"}, {service.InsertRelatorioTemplate(template, {New BLServiceTypes With {.checklistId = 5}}.ToList()), service.InsertRelatorioTemplate(template, Nothing),
                service.GetRelatorioTemplate(1).Single().Document, service.GetRelatorioTemplateService(1).Single().checklistName, service.InsertRelatorioTemplateVersion(version),
                service.GetDocumentMainVersion(service.InsertRelatorioTemplateVersion(version)), service.GetMainTemplateVersionId(1) & "", service.UpdateRelatorioMainTemplateVersion(version, 9), service.DeleteRelatorioTemplateByID(1) & ""})
        End Sub)
    End Sub

    <Fact>
    Sub MappingsAndReports()
        ' Template 4 is custom and template 5 is not; both reports sit on object 2 of project 1,
        ' so the custom-report query can tell them apart.
        DataHelper.Execute("INSERT INTO RelatorioTemplate (RelatorioTemplateId, IsCustom) VALUES (4, 1), (5, 0); INSERT INTO ProjectRelatorio (ProjectRelatorioId, ProjectId, ProjectObjectId, RelatorioTemplateId, ReportName) VALUES (1, 1, 2, 4, 'A'), (2, 1, 2, 5, 'B')")
        Run(Sub(service)
            Dim mapping = {New BLTemplateMapping With {.RelatorioTemplateId = 4, .BookMark = "Name", .ColumnName = "Name"}}.ToList()
            Dim details As New List(Of BLMastTemplateMergeDetail)
            ' The second mapping insert reports Taken; the custom-report page returns only report
            ' A and sets count to 1; merging an empty detail list returns 1 the first time and 0
            ' on repeat.
            Assert.Equal({Saved, Taken, "Name", "A", "1", "1", "0", "1"}, {service.InsertAllRelatorioMapping(mapping), service.InsertAllRelatorioMapping(mapping), service.PIGetRelatorioInfo(1).Single().ColumnName,
                service.GetPagingCustomReport(1, 5, count, "", 1, 0).Single().ReportName, count & "", service.InsertTemplateMergeDetails(details, "Both", 1, 0) & "", service.InsertTemplateMergeDetails(details, "Both", 1, 0) & "", service.DeleteTemplateMerge(1) & ""})
        End Sub)
    End Sub

    <Fact>
    Sub InternalMessages()
        Run(Sub(service)
            ' One message from user 1 goes to members 2 and 3. User 2 has 1 unread until
            ' UpdateStatus marks message 1, after which the count is 0; message 9 reports Missing,
            ' and the sender still sees the message in the sent list.
            Assert.Equal({"1", "1", "Hi", Saved, Missing, "0", "Hi"}, {service.InsertInternalMessagingDetails(New BLInternalMessaging With {.SenderId = 1, .Subject = "Hi"}, {2, 3}.Select(Function(user) New BLInternalMessagingGroupMembers With {.EmployeeId = user}).ToList()), service.GetCountForUnReadMessage(2) & "",
                service.GetReadorUnreadMessage(False, 2).Single().Subject, service.UpdateStatus(2, 1, "Done"), service.UpdateStatus(2, 9, "Done"),
                service.GetCountForUnReadMessage(2) & "", service.GetMessageForSentMessage(1).Single().Subject})
        End Sub)
    End Sub

    <Fact>
    Sub SetupAndBookmarks()
        Run(Sub(service)
            Dim owner As New BLBookMarkMaster With {.Description = "Owner"}
            ' InsertSetup with id 0 saves a new row, while id 5 reports Missing because no such
            ' row exists. The lowercase search "own" is expected to match "Owner" and set count to
            ' 1; the second bookmark insert and delete report Taken and Missing.
            Assert.Equal({Saved, Missing, "9", Saved, Taken, "Owner", "1", Deleted, Missing}, {service.InsertSetup(New BLSetup With {.dbClientID_CH_TblClientBasic = 9}, 0), service.InsertSetup(New BLSetup, 5), service.GetSetupData().Single().dbClientID_CH_TblClientBasic & "",
                service.InsertBookMark(owner), service.InsertBookMark(owner), service.GetBookMarkMasterPagingData(1, 5, count, "own", Nothing).Single().Description, count & "", service.DeleteBookMark(1), service.DeleteBookMark(1)})
        End Sub)
    End Sub
End Class
