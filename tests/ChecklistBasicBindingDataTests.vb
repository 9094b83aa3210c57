Imports DocumentFormat.OpenXml.Packaging
Imports PI.Data

''' <summary>
''' xUnit builds a new instance for each Fact, so every test gets its own Harness and constructor
''' rows, and Dispose runs after the test.
''' </summary>
Public Class ChecklistBasicBindingDataTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' Targets for the service's ByRef parameters; in a String.Join the arguments run left to
    ''' right, so a field listed after a call shows what that call wrote.
    ''' </summary>
    Private key, field, text As String
    Private count, type As Integer

    ''' Entity 1 (type C), shop 1, inspection 1 by technician 2, execution 1.
    Public Sub New()
        DataHelper.Execute("INSERT INTO EntityType (EntityTypeId, EntityType) VALUES (1, 'C'); INSERT INTO Entity (clientId, entityName, NIF, entityTypeId) VALUES (1, 'Acme', '501', 1);
            INSERT INTO Establishment (entityId, establishmentName, email) VALUES (1, 'Shop', 'shop@x.pt'); INSERT INTO Checklist (clientId, checklistName, IsTemplate) VALUES (1, 'Gas', 1);
            INSERT INTO Users (UserName, Password, EmployeeName, IsTecnico, clientId) VALUES ('rita', 'r', 'Rita', 1, 1), ('rui', 'r', 'Rui', 1, 1);
            INSERT INTO Schedule (establishmentId, checklistId, inspectorId, scheduleCode, scheduleDate, status, price) VALUES (1, 1, 2, 'I-1', '2026-12-20', 'Completed', 50);
            INSERT INTO ChecklistExecution (ID_CH_tblAgendamentor, ID_PI_Checklist) VALUES (1, 1)")
    End Sub

    Private Sub Run(test As Action(Of IChecklistBasicBinding))
        ' DynamicInvoke adapts the Action to the Func the harness expects and returns Nothing; an
        ' assertion that fails inside arrives wrapped in a TargetInvocationException.
        harness.Call(Of IChecklistBasicBinding, Object)(Function(service) test.DynamicInvoke(service))
    End Sub

    Private Shared Function DocumentText(filePath As String) As String
        ' Opened read-only; InnerText joins the text runs with no separator, which is why expected
        ' texts such as "Ticket: I-1ObjectName: Shop" run together.
        Using document = WordprocessingDocument.Open(filePath, False)
            Return document.MainDocumentPart.Document.InnerText
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub PostalCodes()
        DataHelper.Execute("INSERT INTO PostalCode (Code, Locality) VALUES ('1200-195', 'Lisboa'), ('4100-119', 'Porto')")
        ' GetAllPostalCode("12") finds only Lisboa, while "195", which occurs inside 1200-195,
        ' gives 0: a match from the code's start is expected.
        Run(Sub(service) Assert.Equal("Lisboa 0", service.GetAllPostalCode("12").Single().Locality & " " & service.GetAllPostalCode("195").Count))
    End Sub

    <Fact>
    Sub LoginAndDeviceAccounts()
        Run(Sub(service)
            ' The second sign-up with the same name returns False, and key, read after it, holds
            ' RecordAlreadyExists.
            Assert.Equal("True False RecordAlreadyExists", String.Join(" ", service.Signup("dev", "d@x.pt", "D1", key), service.Signup("dev", "d@x.pt", "D2", key), key))
            ' LoginDevice gives a 32-character string for a known device and nothing printable for
            ' D9, hence the double space; ForgotPassword fails for an unknown user with
            ' RecordNotFound.
            Assert.Equal("32 True False RecordNotFound  D1 2", String.Join(" ", service.LoginDevice("D1").Length, service.ForgotPassword("dev", key), service.ForgotPassword("ana", key), key, service.LoginDevice("D9"),
            service.CheckCommonIdsForDeviceUser("D1", 4).DeviceId, service.GetEmployeeDefaultId(2)))
        End Sub)
    End Sub

    <Fact>
    Sub PeopleLookups()
        DataHelper.Execute("INSERT INTO Regions (Description) VALUES ('N'), ('S'); INSERT INTO ExternalUser (Name, UserType) VALUES ('Ana', '1'), ('Rui', '2');
            INSERT INTO RelatorioTemplate (ProductId) VALUES (4); INSERT INTO RelatorioTemplateUsers (RelatorioTemplateId, UserId) VALUES (1, 2)")
        ' Both employees match "r", yet only Rui, UserId 2 in the list passed, is expected; count
        ' then holds each paged call's total, 2 for regions although the page size is 1.
        Run(Sub(service) Assert.Equal("Rui 1 S 2 Ana 1 Rita 0", String.Join(" ", service.GetEmployeesBySelection({New BLEmployeeBasics With {.UserId = 2}}.ToList(), "r", 0, 5, count).Single().EmployeeName, count,
            service.GetRegionsBySelection("", 1, 1, count).Single().Description, count, service.GetPortalUsers(1, 5, count, 1, "a").Single().Name, count,
            service.GetTemplateUsers(1, 4).Single().Description, service.GetTemplateUsers(1, 5).Count)))
    End Sub

    <Fact>
    Sub ExecutionRecommendations()
        DataHelper.Execute("INSERT INTO CorrectiveActions (Description) VALUES ('Fix')")
        Run(Sub(service)
            Dim id = service.ExecutionRecommendation(1, 1, 1)
            ' Deleting the same id twice gives True then False, after which execution 1 has no
            ' recommendation left.
            Assert.Equal("Fix True False 0", String.Join(" ", service.GetExecutionRecommendation(1).Single().Description, service.DeleteExecutionRecommendation(id),
            service.DeleteExecutionRecommendation(id), service.GetExecutionRecommendation(1).Count))
        End Sub)
    End Sub

    <Fact>
    Sub Certificates()
        Run(Sub(service)
            ' text receives the document path and key the service's message, which the assertion
            ' shows if generation fails.
            Assert.True(service.SPFTCertificateGeneration(1, text, key), key)
            Assert.True(DocumentText(text) Like "*ObjectName: Shop*")
            ' Approving with True first fails with SignatureNotFound; with False it succeeds, a
            ' repeat then fails with CertificateNotGenerated, and sending the email succeeds.
            Assert.Equal("False SignatureNotFound True True False CertificateNotGenerated True", String.Join(" ", service.SPFTCertificateApprove(1, 2, key, True), key,
            service.SPFTCertificateApprove(1, 2, key, False), service.IsExecutionApproved(1), service.SPFTCertificateApprove(1, 2, key, False), key,
            service.SendCertificateEmail({New BLCertificateGeneration With {.ScheduleId = 1}}.ToList())))
            ' The pattern expects the I-1 certificate twice in the one document.
            Assert.True(DocumentText(service.CertificatePrintOrEmailByJobProcess(1, 0, {"1"}, False, True)) Like "Certificate I-1*Shop*Certificate I-1*Shop*")
            Assert.StartsWith("Ticket: I-1ObjectName: Shop", DocumentText(service.GenerateTicket(1, "")))
        End Sub)
    End Sub

    <Fact>
    Sub EntitiesEstablishmentsContacts()
        DataHelper.Execute("INSERT INTO UserEntity (UserId, EntityId) VALUES (1, 1); INSERT INTO EntidadesInspection (ProjectId, EntityId) VALUES (1, 1);
            INSERT INTO Contacts (dbParentId, dbType, dbContactName) VALUES (1, 'E', 'Eva')")
        ' The NIF lookup for 501234567 yields a company name and an unknown NIF gives Nothing;
        ' deleting link 1 twice gives True then False, leaving RecordNotFound in text.
        Run(Sub(service) Assert.Equal("Acme Acme Acme Shop Shop Acme 1 Eva Exemplo Energia Lda True True False RecordNotFound", String.Join(" ", service.GetAllPIEntitiesByType("C"c).Single().entityName, service.GetPIEntity(1).Single().entityName,
            service.GetAllPIEntitiesNameAndNIF("501").Single().entityName, service.GetEstablishmentByEntity(1).Single().establishmentName,
            service.GetAllEstablishmentByNameAndNIF("501").Single().establishmentName, service.GetLoggedinUserClients(1).Single().entityName,
            service.GetPagingEntidadesInspection(1, 5, count, "ac", 1).Count, service.GetContacts(1, "E", 0).Single().dbContactName,
            service.GetEstablishmentFromNIFService(1, 1, 1, 1, "PT", "501234567", 0, 0, text).Name,
            service.GetEstablishmentFromNIFService(1, 1, 1, 1, "PT", "1", 0, 0, text) Is Nothing, service.DeleteEntidadesInspection(1), service.DeleteEntidadesInspection(1), text)))
    End Sub

    <Fact>
    Sub InspectionDetailsAndOfflineSave()
        Run(Sub(service)
            Dim data = {New BLInspectionData With {.dbEntityName = "Beta", .dbObjectName = "Lab", .dbScheduleCode = "I-2"}}.ToList()
            Dim scheduleId = service.SaveInspectionDetails(data, key, field, type)
            ' Reusing I-1, the constructor's schedule code, makes the second save below return 0
            ' with RecordAlreadyExists.
            data(0).dbScheduleCode = "I-1"
            Dim details = service.GetInspectionDetails(scheduleId).Single()
            Assert.Equal("Beta Lab 0 RecordAlreadyExists", String.Join(" ", details.dbEntityName, details.dbObjectName,
            service.SaveInspectionDetails(data, key, field, type), key))
            ' SaveInspectionData returns the new entity id 3, which GetPIEntity then finds as
            ' Gama, and SaveClientData adds establishment Depot under it.
            Assert.Equal("3 True Gama Depot", String.Join(" ", service.SaveInspectionData({New ProjectDetails With {.entityName = "Gama"}}.ToList(), 1, key), service.SaveClientData({New ProjectObjectDetails With {.ProjectId = 3, .ProjectObjectName = "Depot"}}.ToList(), 1, key),
            service.GetPIEntity(3).Single().entityName, service.GetEstablishmentByEntity(3).Single().establishmentName))
        End Sub)
    End Sub

    <Fact>
    Sub LookupsAndMasterData()
        DataHelper.Execute("INSERT INTO PIServiceTypes (ClientId, Description, IsDefault) VALUES (1, 'Gas', 0), (1, 'Lift', 1); INSERT INTO Title (Description) VALUES ('Dr');
            INSERT INTO CheckListConfig (ID_PI_Checklist, Description, IsActive) VALUES (1, 'Old', 0); INSERT INTO ProjectServices (ProjectObjectId, ServiceId) VALUES (1, 1)")
        ' GetDefaultProduct returns Lift, the row with IsDefault 1, and GetDeActiveCheckList(1)
        ' returns the inactive config Old, while also passing 9 gives Nothing.
        Run(Sub(service) Assert.Equal("Gas Gas Gas 2 Lift Lift Old Dr Shop 1 True", String.Join(" ", service.GetAllServiceTypes().Single().checklistName, service.GetPublicServiceTypes().Single().checklistName, service.GetPIProjectService(1).Single().checklistName,
            service.GetAllPIServiceTypes(1).Count, service.GetPIServcieType(2).Single().Description, service.GetDefaultProduct().Description, service.GetDeActiveCheckList(1).Description,
            service.GetAllTitle().Single().Description, service.GetLookUpWindowData(1, 5, count, "", 2, "sh", 0, 1).Single().Description, count, service.GetDeActiveCheckList(1, 9) Is Nothing)))
    End Sub

    <Fact>
    Sub InspectorPayments()
        ' Three debits for employee 2 totalling -60, two of them on schedule 1.
        DataHelper.Execute("INSERT INTO Transactions (EmployeeId, ScheduleId, Amount) VALUES (2, 1, -30), (2, 1, -10), (2, NULL, -20)")
        Run(Sub(service)
            Dim paymentId = service.UpdateInspectorCashPayment(New BLTransaction With {.EmployeeId = 2, .Amount = 30}, {1L}.ToList(), key)
            ' Balance -60 with the payment's id leaves that payment out, while -30 with 0 counts
            ' its 30; allocating to transactions 2 and 3 fails with InsufficientBalance, and a
            ' second delete returns False.
            Assert.Equal("30 -60 -30 False InsufficientBalance True True RecordDeletedSuccessfully False 10", String.Join(" ", service.GetInspectorPayment(paymentId).Amount,
            service.GetInspectorCashBalance(2, paymentId), service.GetInspectorCashBalance(2, 0), service.AllocateInspectorExcessPayment(2, {2L, 3L}.ToList(), key), key,
            service.UpdateInspectorCreditPayment({2L}.ToList(), key), service.DeleteInspectorPayment(paymentId, key), key, service.DeleteInspectorPayment(paymentId, key), service.GetInsectionBalance(1, 1)))
        End Sub)
    End Sub
End Class
