Imports PI.Data

''' <summary>
''' Each Run joins the returned array with spaces, so one expected string checks a whole call
''' sequence position by position.
''' </summary>
Public Class PropertyInspectorProjectListTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' Written back by the service: messageKey holds the last status key and recordCount the paging
    ''' total.
    ''' </summary>
    Private messageKey As String, recordCount As Integer

    ''' <summary>
    ''' String.Join calls ToString on each element, so Booleans appear as True or False and counts
    ''' as plain digits.
    ''' </summary>
    Private Function Run(operations As Func(Of IPropertyInspector, Object())) As String
        Return String.Join(" ", harness.Call(operations))
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub ServiceTypeCatalogue()
        ' Checklist 9 gets three configuration rows: 1 and 3 at the top level and 2 under 1.
        ' Schedule 4 points at checklist 1, and object 7 at service 2.
        DataHelper.Execute("INSERT INTO Schedule (scheduleId, checklistId) VALUES (4, 1); INSERT INTO ProjectServices (ProjectObjectId, ServiceId) VALUES (7, 2); INSERT INTO CheckListConfig (ID, ID_PI_Checklist, ParentId) VALUES (1, 9, 0), (2, 9, 1), (3, 9, 0)")
        Dim gas As New BLServiceTypes With {.checklistName = "Gas", .PIServiceTypeId = 2, .Carga = 2}, lift As New BLServiceTypes With {.checklistId = 1, .checklistName = "Lift", .PIServiceTypeId = 3}
        ' Both service types save, after which GetMaxServiceId reports 2 and the catalogue lists 2
        ' types.
        Assert.Equal("RecordSavedSuccessfully RecordSavedSuccessfully 2 2 2 1 2 2 1 1", Run(Function(service) {service.InsertServiceTypes(gas), service.InsertServiceTypes(New BLServiceTypes With {.checklistName = "Lift"}), service.GetCarga(1), service.GetCargaByExecutionId(4), service.GetMaxServiceId(),
            service.GetPI_ServiceBYPIServiceId(2).Count, service.GetPI_ServiceTypeWithUncheckedValueId(2).Count, service.GetAllServiceTypes().Count, service.GetServiceTypeForObject(7).Count, service.GetServiceType(2).Count}))
        ' After every type is moved to PI type 3, that type lists 2 services. Renaming to the
        ' existing 'Lift' returns RecordAlreadyExists, and the show/hide results for checklist 9
        ' sum to 3.
        Assert.Equal("RecordSavedSuccessfully 2 RecordAlreadyExists 1 1 RecordDeletedSuccessfully 3", Run(Function(service) {service.UpdateServices_PIServiceTypeId(service.GetAllServiceTypes(), 3), service.GetPI_ServiceBYPIServiceId(3).Count, service.UpdateServiceTypes(lift),
            service.CheckDuplicationForServiceTypes("Lift", 1), service.CheckDuplicationForServiceTypesByPIServiceId("Lift", 3, 1), service.DeleteServiceType(2), service.SaveShowHideConfiguration(1, False, 9).Sum()}))
        ' Afterwards only one of checklist 9's configuration rows is still active.
        Assert.Equal(1L, DataHelper.Scalar("SELECT sum(IsActive) FROM CheckListConfig"))
    End Sub

    <Fact>
    Sub ProjectLifecycle()
        DataHelper.Execute("INSERT INTO Establishment (establishmentId, entityId) VALUES (7, 1); INSERT INTO Schedule (establishmentId) VALUES (7)")
        Dim tower As New BLProjects With {.entityName = "Tower"}
        ' messageKey is read right after the call that set it. The repeat 'Tower' insert gives 0
        ' with RecordAlreadyExists, and updating missing entity 9 gives 0 with RecordNotFound. The
        ' copy becomes ID 2 and has one report type.
        Assert.Equal("1 0 RecordAlreadyExists 2 1 1 RecordSavedSuccessfully 0 RecordNotFound", Run(Function(service) {service.InsertProjects(tower, {New BLProjectRelatarioType}.ToList()), service.InsertProjectData(tower, messageKey), messageKey, service.InsertCopyofProjects(1, "Copy"),
            service.GetProjectRelatorioType(2).Count, service.CheckDuplicationForProjects("Copy", 0), service.UpdateProjects(New BLProjects With {.entityId = 1}, Nothing), service.UpdateProjectData(New BLProjects With {.entityId = 9}, messageKey), messageKey}))
        ' With project 1 cancelled, the list without cancelled projects holds 1 of the 2. The
        ' first reopen saves, and the second reports RecordNotFound.
        Assert.Equal("RecordSavedSuccessfully 1 2 RecordSavedSuccessfully RecordNotFound False 1 1 RecordDeletedSuccessfully", Run(Function(service) {service.CancelProjects(1), service.GetAllProjectsWithOutCancelled().Count, service.GetAllProjects().Count, service.ReOpenProjects(1), service.ReOpenProjects(1),
            service.CheckAllReportDelivered(1), service.UpdateProjectStatus(1), service.CloseProject(1), service.DeleteProjects(2)}))
    End Sub

    <Fact>
    Sub ProjectSearch()
        ' Alpha, inserted after Beta, comes back as ID 2 and so owns object 7 with its one
        ' completed schedule.
        DataHelper.Execute("INSERT INTO Entity (entityName, clientId, ProjectDate) VALUES ('Beta', 1, ?); INSERT INTO Establishment (establishmentId, entityId) VALUES (7, 2); INSERT INTO Schedule (establishmentId, status) VALUES (7, 'Completed')", #3/1/2026#)
        ' Only Alpha is dated in January, so the report filter returns 1. The summary total of 2
        ' is Alpha's one object plus its one completed inspection.
        Assert.Equal("2 Default client admin admin 1 1 Alpha 1 Beta 2 2", Run(Function(service) {service.InsertProjects(New BLProjects With {.entityName = "Alpha", .entityCode = "A1", .clientId = 1, .GestorCommertialId = 1, .Observation = "late", .ProjectSyncStatus = 1, .ProjectDate = #1/10/2026#}, {New BLProjectRelatarioType With {.RelatorioTypeId = 3}}.ToList()), service.GetClientsName().Single().ClientName, service.GetGastor().Single().GestorName, service.GetGastorForPI().Single().GestorName,
            service.GetSynchronizationStatus().Single().ProjectSyncStatus, service.GetClientId(2), service.FilterProjectBasic("", "", "late", "", "", 0, 1, 1, 3, 1, 1, 9, recordCount, "A1").Single().entityName,
            service.FilteredProjectForRelatorio("", 1, #1/1/2026#, #1/31/2026#).Count, service.GetProjectsPagingData(2, 1, recordCount, "").Single().entityName, recordCount, service.GetAllProjectsSummery(0).Sum(Function(summary) summary.ObjectCount + summary.CompletedCount)}))
    End Sub

    <Fact>
    Sub ProjectObjectsAndReportTypes()
        ' Object 7 is a top-level group object with report type 3, and objects 8 and 9 sit under
        ' it.
        DataHelper.Execute("INSERT INTO RelatorioType VALUES (3, 'Energy'); INSERT INTO ProjectRelatarioType VALUES (1, 5, 3); INSERT INTO Establishment (establishmentId, entityId, parentId, relatorioTypeId) VALUES (7, 5, 0, 3), (8, 5, 7, 0), (9, 5, 7, 0)")
        ' Only object 7 carries a report type. The project has 3 objects, 1 of them counted as
        ' 'GO', and the first 'O' object is 8.
        Assert.Equal("Energy 7 3 1 8", Run(Function(service) {service.GetProjectRelatorioType(5).Single().Description, service.GetRelatorioIdOfObjects(5).Single().establishmentId,
            service.GetProjectObjectForProjectId(5).Count, service.GetProjectObjectByProjectIdAndType(5, "GO", "Count"), service.GetProjectObjectByProjectIdAndType(5, "O", "First")}))
    End Sub
End Class
