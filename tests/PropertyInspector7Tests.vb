Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports PI.Data

''' <summary>
''' Tests for IPropertyInspector covering project lists, statuses, certificates, report generation,
''' checklist rules, invoices, transactions and versions. All of them run against one seeded project
''' with two objects.
''' </summary>
Public Class PropertyInspector7Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' Output fields written by reference. count is overwritten by each paging call, so every read
    ''' must come right after the call it belongs to.
    ''' </summary>
    Private count As Integer, key As String
    ''' <summary>
    ''' Both seeded schedule dates and the in-window transaction fall inside this window, and every
    ''' date-filtered call below uses it.
    ''' </summary>
    Private ReadOnly start As Date = #3/1/2026#, finish As Date = #3/31/2026#

    ''' Project 1 (closed; salesman 1) holds objects A1 (mail o@x) and A2; inspection 1 of A1 is completed (A, execution 7), 2 of A2 open.
    Private Sub Run(test As Action(Of IPropertyInspector))
        ' The Checklist insert lists no columns, so it depends on the table's column order. Only
        ' schedule 1 is completed and has an execution row. Only establishment A1 has an email,
        ' which GetRecipentEmailId and the NoRecipient case depend on.
        DataHelper.Execute("INSERT INTO Entity (entityId, clientId, entityName, ProjectStatus, GestorCommertialId) VALUES (1, 1, 'Grill', 'Closed', 1); INSERT INTO Checklist VALUES (5, 1, 'Food', 0, 0, 0, 0, 0);
            INSERT INTO Establishment (establishmentId, clientId, entityId, establishmentCode, establishmentName, email) VALUES (1, 1, 1, 'A1', 'Kitchen', 'o@x'), (2, 1, 1, 'A2', 'Bar', NULL);
            INSERT INTO Schedule (clientId, establishmentId, checklistId, inspectorId, scheduleCode, scheduleDate, status, InspectionResult, price, productId) VALUES (1, 1, 5, 1, 'S1', '2026-03-10', 'Completed', 'A', 10, 3), (1, 2, 5, 1, 'S2', '2026-03-11', NULL, NULL, 20, 3);
            INSERT INTO ChecklistExecution (ID, ID_CH_tblAgendamentor) VALUES (7, 1)")
        harness.Call(Of IPropertyInspector, Object)(Function(service) test.DynamicInvoke(service))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub LookupsAndLists()
        DataHelper.Execute("INSERT INTO PIDepartment (Description) VALUES ('Sales'), ('Audit'); INSERT INTO InspectionMails (AgendamentorId) VALUES (2)")
        Run(Sub(service)
            ' Array elements are evaluated left to right, so each "count" entry reads the value
            ' set by the paging call just before it. In count & ...Count - 1, subtraction binds
            ' tighter than &, so "21" is count 2 followed by a department list of 2 minus 1. The
            ' "ud" filter matches only "Audit" (id 2). The open-project list yields S2, the closed
            ' list yields S1, and the pending list yields S2.
            Assert.Equal({"2", "A1", "21", "A2", "admin", "2", "False", "S2", "1", "S1", "S2", "1"}, {service.GetDepartmentByDesc("ud").Single().PIDepartmentId & "", service.GetPagingEstablishmentByProjectID(1, 2, 1, count, "").Single().establishmentCode,
                count & service.GetAllPIDepartment().Count - 1, service.GetLookUpProjectObjectsCode(1, 2).Single().Description, service.GetEmployeeImagesByID(1).Single().UserName & service.getEmployeename(9), service.GetCreateMultipleObjects(1).Single().ObjectCount & "",
                service.GetDocumentNoExist("Invoice") & "", service.GetProjectsListPagingData(1, 1, 5, count, "", start, finish, 0, "2026-03", 1, False, False, "", "", 3, "", "", "", 0, 0, 0, "Grill", True, "").Single().scheduleCode, count & "", service.GetProjectClosedListPagingData(0, 1, 5, count, "", start, finish, BLProjectsList.InspectionStatus.Closed, "", "", "Gri", 0, 3).Single().scheduleCode,
                service.GetInspectionPendingList(1, 5, count, "", start, finish, True, "", 9999, 0, 0).Single().ScheduleCode, count & ""})
        End Sub)
    End Sub

    <Fact>
    Sub StatusesAndContacts()
        DataHelper.Execute("INSERT INTO Contacts (dbParentId, dbType, dbIsMainContact) VALUES (1, 'O', 1), (1, 'O', 0)")
        Run(Sub(service)
            ' Each status update succeeds the first time and returns False when repeated with the
            ' same arguments. UpdateStatusInformation returns True with last argument 1 and False
            ' with 9. Clearing the main-contact flag works once and then returns False.
            Assert.Equal({True, False, True, False, True, True, False, True, False}, {service.UpdateProjectObjectStatus(1, 1), service.UpdateProjectObjectStatus(1, 1), service.UpdateReopenProjectStatus(1, False, Nothing, 0, 0, 1, 1),
                service.UpdateReopenProjectStatus(1, False, Nothing, 0, 0, 1, 1), service.UpdateScheduleStatus(2, 4), service.UpdateStatusInformation(1, 3, 2, 1), service.UpdateStatusInformation(1, 3, 2, 9),
                service.updateIsMainContactinfoToFalse("O", 1), service.updateIsMainContactinfoToFalse("O", 1)})
            ' Once the main flag is cleared, the test expects no main contact to be found for that
            ' parent.
            Assert.Equal(0L, service.CheckIsMainContactInfo("O", 1, 2))
        End Sub)
    End Sub

    <Fact>
    Sub CertificatesAndReports()
        ' The mail folder's file count is taken before the run, so the final check counts only
        ' files this test creates. errorCode is written by reference by the report calls.
        Dim mails = Directory.CreateDirectory("/tmp/teltatra-test-mail").GetFiles().Length, errorCode = "", template = Path.Combine(harness.DataDirectory, "t.docx")
        DataHelper.Execute("INSERT INTO ParseText (PlaceHolderText, Description) VALUES ('Owner', 'Ana')")
        Using document = WordprocessingDocument.Create(template, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            ' The bookmark name matches the ParseText placeholder seeded above. The bookmark has
            ' no text, so any body text afterwards comes from the replacement.
            document.AddMainDocumentPart().Document = New Document(New Body(New Paragraph(New BookmarkStart With {.Name = "Owner", .Id = "1"}, New BookmarkEnd With {.Id = "1"})))
        End Using
        Run(Sub(service)
            service.ReplaceTemplateBookmark(template)
            ' Only the completed inspection appears in the execution list. The recipient of
            ' execution 7 is A1's mail. Sharing fails for execution 8, which does not exist. The
            ' first share writes one history row with action "Shared".
            Assert.Equal({"1", "o@x", "True", "False", "Shared"}, {service.GetChecklistExecutionList(0, 1, 5, count, "", start, finish, 0, "A", False, False, "", 3, "", "", Nothing, Nothing, Nothing, 0).Count & "",
                service.GetRecipentEmailId(7), service.CertificateShareToCustomer(1, 7, True) & "", service.CertificateShareToCustomer(1, 8, True) & "", service.GetCertificateHistoryByExecutionId(7).Single().Action})
            Dim report = {New BLReportGeneration With {.ScheduleId = 1}}.ToList()
            Assert.True(service.GenerateAndEmailReport(1, report, 0, 0, errorCode))
            ' The merge call returns a path, and the test checks that the file exists on disk.
            Assert.True(File.Exists(service.GenerateAndMergeEmail(1, report, 0, 0, errorCode)))
            ' Schedule 2's object has no mail, so the call fails with "NoRecipient". Schedule 9
            ' does not exist, so it fails with code "4". By then the history's first row is the
            ' mail entry.
            Assert.Equal({"False", "NoRecipient", "False", "4", "Mailed"}, {service.GenerateAndEmailReport(1, {New BLReportGeneration With {.ScheduleId = 2}}.ToList(), 0, 0, errorCode) & "", errorCode,
                service.GenerateAndEmailReport(1, {New BLReportGeneration With {.ScheduleId = 9}}.ToList(), 0, 0, errorCode) & "", errorCode, service.GetCertificateHistoryByExecutionId(7).First().Action})
        End Sub)
        ' The whole run must add exactly two files to the mail folder.
        Assert.Equal(mails + 2, Directory.GetFiles("/tmp/teltatra-test-mail").Length)
        Using document = WordprocessingDocument.Open(template, False)
            ' ReplaceTemplateBookmark rewrote the template in place, so the body text now equals
            ' the placeholder's description.
            Assert.Equal("Ana", document.MainDocumentPart.Document.Body.InnerText)
        End Using
    End Sub

    <Fact>
    Sub ChecklistRulesAndReportFormats()
        Run(Sub(service)
            Dim rule As New BLChecklistManagement With {.ProductId = 3, .NewInspeccao = True, .ChecklistId = 5}
            Dim format As New BLClientReportsConfiguration With {.ClientId = 1, .ProductId = 3, .ID_ReportFormats = 4, .IsDefault = True}
            ' A repeated save returns 0 and sets key to Taken. The duplicate check flags id 0 even
            ' with another checklist (6), but clears id 1 against its own checklist 5. The second
            ' delete returns 0 because the row is already gone.
            Assert.Equal({"1", Saved, "0", Taken, "5", "True", "False", "1", "5", "3", "1", "0"}, {service.SaveChecklistManagement(rule, key) & "", key, service.SaveChecklistManagement(rule, key) & "", key, service.GetChecklistManagementItem(3, 0, 0, True, False) & "",
                service.CheckDuplicateChecklistManagement(0, 3, 0, 0, True, False, 6) & "", service.CheckDuplicateChecklistManagement(1, 3, 0, 0, True, False, 5) & "", service.GetchecklistManagementList(3).Count & "",
                service.GetChecklsitManagement(1).ChecklistId & "", service.GetDefaultProductId() & "", service.DeleteChecklsitManagement(1) & "", service.DeleteChecklsitManagement(1) & ""})
            ' Saving writes the new id back into format. A second default for the same
            ' client/product is refused with 0. Because - binds tighter than &, "10" is one
            ' configuration followed by a duplication count of 1 minus 1.
            Assert.Equal({"1", "1", "True", "True", "0", "10", "1", "0"}, {service.SaveClientReportsConfiguration(format) & "", format.ClientReportsConfigurationId & "", service.CheckDuplicateReportsConfiguration(1, 3, Nothing, 4) & "",
                service.CheckDuplicationDefaultClientReportsConfig(1, 3, Nothing) & "", service.SaveClientReportsConfiguration(New BLClientReportsConfiguration With {.ClientId = 1, .ProductId = 3, .IsDefault = True}) & "",
                service.GetClientReportConfiguration(1, 0, "").Count & service.CheckDuplicationForClientReportsConfig(1, 4) - 1, service.DeleteClientReportsConfiguration(1) & "", service.DeleteClientReportsConfiguration(1) & ""})
        End Sub)
    End Sub

    <Fact>
    Sub AnalysisAndInvoiceReports()
        ' The two tracking rows fall on different days. The "2026-03-12" filter below selects only
        ' S2.
        DataHelper.Execute("INSERT INTO DeviceTracking (UserId, InspectionCode, TrackedDate) VALUES (1, 'S1', '2026-03-10 09:00:00'), (1, 'S2', '2026-03-12 09:00:00')")
        Run(Sub(service)
            Dim percentage As LVReportPercentage = Nothing, entities As List(Of LVEntity) = Nothing
            Dim table = service.GetLVRestaurantReport(0, start, finish, 0, 3, 5, 0, percentage, entities)
            ' Amount 10 equals S1's price alone, not the sum of both schedules. "-1 & """ and "&
            ' count - 1" subtract before concatenating: "1" means two export rows, and "11" means
            ' one listed inspection with count 2. The invoice result set is read as table names
            ' with row counts, giving "Closed1NonClosed1".
            Assert.Equal({"1", "100", "Grill", "1", "1", "S2", "1", "True", "10", "1", "11", "Closed1NonClosed1", "1", "1", "True"}, {table.Rows.Count & "", percentage.ApprovedPercentage & "", entities.Single().entityName,
                service.GetPagingChecklistStasticalReport(1, 5, count, "Food", start, finish, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing).Count & "", count & "",
                service.GetInspectionTrackingList(1, 5, count, "", start, finish, 1, "2026-03-12").Single().InspectionCode, count & "", File.Exists(service.GetInspectionListForExcel(0, "", start, finish, "", "", "", 0, True, "", 3, 0, "", "", 0, "", "", "", "", 9)) & "",
                service.GetSalesmanDetails(1, 5, count, "adm", start, finish, False, True).Single().Amount & "", service.GetExcelDataInspectionTracking("S", start, finish, 0, "").Count - 1 & "",
                service.GetInspectionList(0, 1, 1, count, "", start, finish, "", "2026-03-1", "", 0, True, "", 3, 0, "Gri", "", 0, "", "", "", "").Count & count - 1,
                String.Concat(service.GetInvoiceReportDetails(1, 0, 1, 0, start, finish, 3).Tables.Cast(Of DataTable).Select(Function(invoices) invoices.TableName & invoices.Rows.Count)),
                service.NonClosedInvoiceCount(1, 1, "2026-03-01", "2026-03-31", 3) & "", service.GetInvoiceSummary(1, 1, "2026-03-01", "2026-03-31", 3).Rows(0)("Inspections") & "",
                File.Exists(service.GetInvoiceReportNonClosedInspection_ExportToExcel(1, 0, 0, 0, start, finish, 0)) & ""})
        End Sub)
    End Sub

    <Fact>
    Sub TransactionsDocumentsAndVersions()
        ' Only the +50 row falls inside the window. The -20 row is dated earlier.
        DataHelper.Execute("INSERT INTO Transactions (EmployeeId, TransactionTypeId, TransactionDate, Amount, Description) VALUES (2, 1, '2026-03-05', 50, 'Fee'), (2, 1, '2025-01-05', -20, 'Fuel')")
        Dim balance As Decimal
        Run(Sub(service)
            Dim document As New BLDocumentsList With {.ProductId = 3, .Title = "Manual"}
            document.DocumentId = service.InsertInDocumentLists(document)
            Dim version = service.SaveVersionDetails(New PI.Entity.VersionManagement With {.DeviceType = "iOS", .Version = "2.0"})
            ' The window-filtered list holds one row. Balance is 30, which is 50 plus -20, so it
            ' includes the out-of-window row. A repeated document insert returns Guid.Empty. The
            ' duplicate title check is True with no excluded id and False when the document's own
            ' id is excluded. The second delete returns False.
            Assert.Equal({"1", "Fuel", "2", "Fuel", "True", "30", Guid.Empty.ToString(), "Manual", "True", "False", "True", "False"}, {service.GetTransactionData(1, 5, count, "", 2, 0, 0, start, finish).Count & "", service.GetTransactionData(1, 5, count, "F", 0, 1, 1, start, finish)(0).Description,
                count & "", service.GetTransactionDataHistory(2, 0, "", 2, 1, count).Single().Description, File.Exists(service.GetTransactionExportExcel("", 2, 0, 1, start, finish, balance, 1)) & "", balance & "",
                service.InsertInDocumentLists(document).ToString(), service.GetDocumentbyId(document.DocumentId).Single().Title, service.CheckDupliacteDocumentlist("Manual", "") & "",
                service.CheckDupliacteDocumentlist("Manual", document.DocumentId.ToString()) & "", service.DeleteInDocumentLists(document.DocumentId) & "", service.DeleteInDocumentLists(document.DocumentId) & ""})
            ' A second save of the same device type and version returns Nothing.
            Assert.Equal({"1", "1", "2.0", "1", "True"}, {version.VersionManagementId & "", service.GetVersionManagement(1, 5, count, "2.", "iOS").Count & "", service.EditVersionDetails(1).Version,
                service.GetVersionManagementBasedOnAppType(1, 5, count, "", "").Count & "", IsNothing(service.SaveVersionDetails(New PI.Entity.VersionManagement With {.DeviceType = "iOS", .Version = "2.0"})) & ""})
        End Sub)
    End Sub

    ''' <summary>
    ''' Message texts that key receives in ChecklistRulesAndReportFormats.
    ''' </summary>
    Const Saved = "RecordSavedSuccessfully", Taken = "RecordAlreadyExists"
End Class
