' Tests inspection completion, results, reports, report mail, ERP upload, defaults, lookups and
' transactions through IProInspectorJson. Each service call runs in its own harness call. The
' seeded inspection has three questions: Valve is answered, Pipe has a non-conformity and is
' critical, and Vent has no execution detail. Several tests chain calls that rely on state left by
' earlier ones, such as committing a result before reading statistics, or closing an inspection
' before sending its report. errorCode is a shared ByRef output that assertions read right after
' the call that set it.
Imports DocumentFormat.OpenXml.Packaging
Imports PI.Data

Public Class ProInspectorJson2Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    Private errorCode As String

    ''' Inspection 1: Pipe (critical) not conform, Vent open.
    Public Sub New()
        harness.Login()
        ' The critical-combination row points at checklist config 2, which is what makes Pipe
        ' count as critical in the completion counts.
        DataHelper.Execute("UPDATE Users SET Email = 'admin@x.pt'; INSERT INTO Entity (clientId, entityName, email) VALUES (1, 'Acme', 'acme@x.pt');
            INSERT INTO Establishment (entityId, establishmentName) VALUES (1, 'Shop'); INSERT INTO Checklist VALUES (1, 1, 'Gas', 0, 1, 0, 0, 1);
            INSERT INTO CheckListConfig (ID_PI_Checklist, Description) VALUES (1, 'Valve'), (1, 'Pipe'), (1, 'Vent'); INSERT INTO CriticalCombinationsDetails (ChecklistConfigId) VALUES (2);
            INSERT INTO Schedule (clientId, establishmentId, checklistId, inspectorId, scheduleCode, createdBy) VALUES (1, 1, 1, 1, 'INS-1', 1); INSERT INTO ChecklistExecution (ID, ID_CH_tblAgendamentor, ID_PI_Checklist) VALUES (1, 1, 1);
            INSERT INTO ChecklistExecutionDetails (ID_PI_ChecklistExecution, ID_PI_ChecklistConfiguration, NonConfirmation) VALUES (1, 1, NULL), (1, 2, 'Leak')")
    End Sub

    ''' <summary>
    ''' Each Run is a separate harness call that returns the service result, so a test can mix
    ''' several calls with local assertions.
    ''' </summary>
    Private Function Run(Of T)(operation As Func(Of IProInspectorJson, T)) As T
        Return harness.Call(operation)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Public Sub Inspection_CompleteCommitClose()
        Dim answered, critical, other As Integer, result As String
        Dim unanswered = Run(Function(c) c.InspectionComplete(1, answered, critical, other, 0, "", result, New Date, errorCode))
        ' The join checks everything at once: the only unanswered question Vent, error code 0, 2
        ' answered, 1 critical, 0 other, and result F.
        Assert.Equal("Vent 0 2 1 0 F", String.Join(" ", unanswered.Single().Name, errorCode, answered, critical, other, result))
        ' Only Pipe carries a non-conformity, so the result list holds exactly that row.
        Assert.Equal("Pipe", Run(Function(c) c.GetInspectionResult(1, 0, 0, 0, 0, "", "", New Date)).Single().Description)
        ' IsAllowClone comes back True while errorCode is still set, to 5.
        Assert.Equal("True 5", Run(Function(c) c.InspectionCompleted(1, 1, Now, Now, errorCode)).IsAllowClone & " " & errorCode)
        ' Plain And evaluates both calls, so the commit runs even if the update returns False.
        Assert.True(Run(Function(c) c.UpdateInspectionResult(1, 1, 1, "", 0, errorCode)) And Run(Function(c) c.CommitInspectionResult(1, 1, 3, "fine", 12.5D, Today, errorCode)))
        Dim statistics = Run(Function(c) c.GetInspectionStatistics(1))
        ' The price and observation passed to the commit come back in the statistics, alongside
        ' result A.
        Assert.Equal("A 12.5 fine", String.Join(" ", statistics.Result, statistics.Price, statistics.Observation))
        Assert.True(Run(Function(c) c.CloseInspection(1, 1, 4)))
        ' Closing an already closed inspection returns False.
        Assert.False(Run(Function(c) c.CloseInspection(1, 1, 4)))
    End Sub

    <Fact>
    Public Sub Reports_WordAndPdf()
        ' The returned path is opened read-only as a Word document. The Like wildcards check the
        ' order of title, code, establishment, the question texts and the non-conformity.
        Using document = WordprocessingDocument.Open(Run(Function(c) c.GenerateV4Report(1, errorCode)), False)
            Assert.True(document.MainDocumentPart.Document.InnerText Like "Gas INS-1 - Shop *ValvePipe*Leak")
        End Using
        Assert.StartsWith("%PDF", File.ReadAllText(Run(Function(c) c.GenerateReport(1, 0, 0, 0, errorCode))))
        ' For unknown inspection 9, the return value joined with errorCode gives "4", so the call
        ' returns an empty result and sets code 4.
        Assert.Equal("4", Run(Function(c) c.GenerateReport(9, 0, 0, 0, errorCode)) & errorCode)
    End Sub

    <Fact>
    Public Sub ReportMail_PreviewAndSend()
        DataHelper.Execute("INSERT INTO EmailType VALUES (1, 'RPEM'); INSERT INTO EmailTemplate (EmailTypeId, Subject, Body) VALUES (1, 'Report #Title#', 'See #PdfUrl#'); UPDATE Entity SET ID_PI_BPMDefinition = 1")
        ' A fresh GUID subject lets the mail-file scan below match only this test's message.
        Dim subject = Guid.NewGuid().ToString(), preview = Run(Function(c) c.EmailPreview(1, "RPEM", 1, "u", errorCode))
        ' #Title# expands to the schedule code and establishment name, and #PdfUrl# to the passed
        ' "u". The recipient is the entity email and the sender is the user email set in the seed.
        Assert.Equal("Report INS-1 Shop|See u|acme@x.pt|admin@x.pt", String.Join("|", preview.Subject, preview.Body, preview.MailTo, preview.MailFrom))
        Assert.Equal("Report Acme", Run(Function(c) c.ProjectReportEmailPreview(1, 1, 1, 1, 1, 1, "RPEM", "", errorCode)).Subject)
        Assert.Equal("False 4", Run(Function(c) c.ProjectReportSendEmail(1, 1, 1, 1, 1, 1, "", "", "", "", errorCode)) & " " & errorCode)
        Assert.True(Run(Function(c) c.SendMailReport(1, "RPEM", 1, "", "to@x.pt", "cc@x.pt", "", "u", errorCode)))
        ' The encoded " %26" in the subject is expected to arrive as " &" in the written mail
        ' file.
        Assert.True(Run(Function(c) c.SendEmail("1", "to@x.pt", "", subject & " %26", "Body", errorCode)))
        Assert.True(Directory.GetFiles("/tmp/teltatra-test-mail").Any(Function(mail) File.ReadAllText(mail).Contains("Subject: " & subject & " &")))
        Assert.Single(Run(Function(c) c.ReportEmailTemplateList()))
    End Sub

    <Fact>
    Public Sub Erp_ReportsReachStandIn()
        ' This integration row for client 1 is needed before CloseInspection, whose report the
        ' document list checks below.
        DataHelper.Execute("INSERT INTO ICarIntegration (ClientId, SearchProcess, UploadDocument) VALUES (1, 1, 1)")
        Assert.True(Run(Function(c) c.CloseInspection(1, 1, 4)))
        ' SupplierNo is read after the close, because the work order query depends on it.
        Dim documents = BaseBusiness.GetSetting("OutsideServicesURL") & "erp/documents?workOrder=" & DataHelper.Scalar("SELECT SupplierNo FROM Schedule")
        Assert.True(Run(Function(c) c.SendReportToERP(1, 1, 1, "x/again.pdf", errorCode)))
        ' The list must show Report1.pdf from the close and again.pdf from SendReportToERP, in
        ' that order.
        Assert.True(New Net.WebClient().DownloadString(documents) Like "*Report1.pdf*again.pdf*")
        ' Schedule 2 does not exist, so the send returns False.
        Assert.False(Run(Function(c) c.SendReportToERP(2, 1, 1, "", errorCode)))
    End Sub

    <Fact>
    Public Sub Defaults_AndDeleteByCreator()
        ' User 1 has its own row with Porto. User 2 has none and gets the user 0 row with Lisboa.
        DataHelper.Execute("INSERT INTO ProjectDefaultValues (UserId, State) VALUES (0, 'Lisboa'), (1, 'Porto'); INSERT INTO DefaultSettings (ClientId, VerticalId, ComponentId, RangeKm) VALUES (1, 1, 7, 25)")
        Assert.Equal("Porto Lisboa 25", String.Join(" ", Run(Function(c) c.GetDefaultValues(1)).State, Run(Function(c) c.GetDefaultValues(2)).State, Run(Function(c) c.GetDefaultValuesV3(1, 1, 1, 1, 7)).RangeKm))
        ' Schedule 1 was created by user 1, so user 2's delete is refused with code 4 and user 1's
        ' succeeds.
        Assert.Equal("False 4", Run(Function(c) c.DeleteAgendamentorBasedOnCreatedId(1, 2, errorCode)) & " " & errorCode)
        Assert.True(Run(Function(c) c.DeleteAgendamentorBasedOnCreatedId(1, 1, errorCode)))
    End Sub

    <Fact>
    Public Sub Lookups_ObjectsDocumentsContacts()
        DataHelper.Execute("INSERT INTO Establishment (entityId, parentId) VALUES (1, 1); INSERT INTO DocumentsList (ProductId, Title) VALUES (5, 'Manual'), (6, 'Other'); INSERT INTO Contacts (dbContactName) VALUES ('Rui'), ('Ana')")
        Assert.Equal("Acme", Run(Function(c) c.GetUserEntities(1)).Single().Name)
        Assert.True(Run(Function(c) c.ObjectAlreadyInUse(2, 3)))
        Assert.Equal("Manual", Run(Function(c) c.GetDocuments(5)).Single().Title)
        ' Rui is inserted before Ana, yet Ana comes first, so the contact list is not in insertion
        ' order.
        Assert.Equal("Ana", Run(Function(c) c.GetContact()).First().dbContactName)
        Assert.True(Run(Function(c) c.TrackDevice("U1", 1, "9", "38", "Here", "2", "", errorCode)))
    End Sub

    <Fact>
    Public Sub Transactions_LatestAndBalance()
        Dim balance As Decimal, feeId = Run(Function(c) c.SaveOrUpdateTransacrions(New BLTransaction With {.EmployeeId = 1, .Amount = 50, .Description = "Fee"}))
        Dim paidId = Run(Function(c) c.SaveOrUpdateTransacrions(New BLTransaction With {.EmployeeId = 1, .Amount = -20}))
        ' A fee of 50 and a payment of -20 give a balance of 30. The latest transaction is the
        ' payment, and the "Fe" filter matches only the fee.
        Assert.Equal(paidId & " " & feeId & " 30", String.Join(" ", Run(Function(c) c.GetTransactionByEmployee(0, 1)).TransactionId, Run(Function(c) c.GetTransaction(1, 0, Today, Today, "", "Fe", balance)).Single().TransactionId, balance))
    End Sub
End Class
