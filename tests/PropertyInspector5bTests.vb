''' <summary>
''' Exercises the scheduling side of IPropertyInspector: creating and closing inspections, splitting
''' an inspection's hours into working days, the schedule-status master list, dynamic form controls,
''' sub-template mapping, and the report and dashboard queries. Schedule seeds one project, object,
''' checklist and technician, then inserts the shared inspection and returns its id, which most
''' tests pass on to later calls. The fields message, serviceId, recordCount and exists receive
''' ByRef outputs and are read later in the same expression, which works because Visual Basic
''' evaluates operands and array elements left to right. Run wraps harness.Call so each lambda's
''' typed result comes back to the assertion.
''' </summary>
Public Class PropertyInspector5bTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' Base time for every schedule in this class: a Monday at 09:00.
    ''' </summary>
    Private ReadOnly monday As New Date(2024, 3, 4, 9, 0, 0)
    ''' <summary>
    ''' One shared inspection instance, so a second insert of it is a duplicate.
    ''' </summary>
    Private ReadOnly inspection As New BLAgendamentor With {.establishmentId = 7, .checklistId = 3, .inspectorId = 2, .scheduleDate = monday}
    ''' <summary>
    ''' These receive ByRef outputs from service calls.
    ''' </summary>
    Private message As String, serviceId As Integer, recordCount As Integer, exists As Boolean

    Private Function Run(Of T)(operation As Func(Of IPropertyInspector, T)) As T
        Return harness.Call(operation)
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    ''' Project 5, object 7, checklist 3, technician 2 (region 4): an inspection.
    Private Function Schedule() As Integer
        ' GestorCommertialId 1, PEStatusId 1 and region 4 are the keys the report, PE and
        ' region-picker queries later filter on.
        PI.Data.DataHelper.Execute("INSERT INTO Entity (entityId, clientId, entityName, GestorCommertialId) VALUES (5, 1, 'Project', 1); INSERT INTO Establishment (establishmentId, entityId, establishmentName, PEStatusId) VALUES (7, 5, 'Object', 1);
            INSERT INTO Checklist (checklistId, checklistName) VALUES (3, 'Checklist'); INSERT INTO Users (UserId, UserName, Password, IsTecnico) VALUES (2, 'technician', '', 1); INSERT INTO EmployeeRegions (EmployeeId, RegionId) VALUES (2, 4)")
        ' Returns the new schedule id, and also fills message and serviceId.
        Return Run(Function(c) c.InsertAgendamentorNew(inspection, message, serviceId))
    End Function

    <Fact>
    Sub ScheduleLifecycle()
        Dim scheduleId = Schedule()
        ' message and serviceId are read before Run executes, so they still hold the first
        ' insert's outputs. Trace: "RecordSavedSuccessfully" & 1 & "Project", then 0 for the
        ' repeated insert of the same inspection.
        Assert.Equal("RecordSavedSuccessfully1Project0", message & serviceId & Run(Function(c) c.GetTechnicoSchedule(7).Single().entityName & c.InsertAgendamentorNew(inspection, message, serviceId)))
        ' Trace: project 5 is not open at first; a status update for project 9 touches no row
        ' while one for project 5 touches 1; after closing and reopening the project it reads as
        ' open, its services are not all completed, and after the delete no schedule remains.
        Assert.Equal({False, True, True, True, True, False, True, False}, Run(Function(c) {c.ProjectIsOpened(5, 2), c.UpdateAgendamentorStatus(9, 2) = 0, c.UpdateAgendamentorStatus(5, 2) = 1, c.CloseLITEProject(5, 2) = 1,
            c.UpdateAgendamentorStatus(5, 2) = 1 AndAlso c.ProjectIsOpened(5, 2), c.AllServicesCompleted(5, 2), c.DeleteAgendamentorNew(scheduleId, 1), c.GetAllAgendamentors().Any()}))
    End Sub

    <Fact>
    Sub ScheduleDays()
        Dim scheduleId = Schedule()
        ' Twelve hours are split across working days.
        Dim days = Run(Function(c) c.getStartDate(2, monday, 12))
        ' The first day takes 8 hours and the next day the remaining 4.
        Assert.Equal({8.0, 4.0}, days.Select(Function(day) day.Carga))
        ' The paging call runs only if SaveAgendamentor succeeds, otherwise the element is 0; with
        ' saved days it returns 1 row on the page while recordCount becomes 2, and two timings
        ' exist for that month.
        Assert.Equal({1, 2, 2}, Run(Function(c) {If(c.SaveAgendamentor(days, scheduleId, 2, 1), c.getStartDatePaging(scheduleId, 2, monday, 12, 2, 1, recordCount, "", 5, 7, 3, exists, True, exists).Count, 0), recordCount, c.GetAgendamentorTiming(3, 2024).Count}))
        ' With the earlier days saved, a fresh 4-hour request is expected to start 36 hours after
        ' the base day's midnight, at noon the next day.
        Assert.Equal(monday.Date.AddHours(36), Run(Function(c) c.getStartDate(2, monday, 4)).Single().StartTime)
        ' Trace: deleting the first timing gives True and id 0 gives False; the new-schedule check
        ' fails with InspectionNotCompleted, and reopening schedule 99 fails with RecordNotFound.
        Assert.Equal("TrueFalseFalseInspectionNotCompletedFalseRecordNotFound", Run(Function(c) c.DeleteAgendamentorTimingsNew(c.GetAgendamentorTimingsReport(scheduleId)(0).AgendamentorTimingsId) & c.DeleteAgendamentorTimingsNew(0) &
            c.ValidNewScheduleCreation(scheduleId, message, Nothing) & message & c.ValidReOpenSchedule(99, message) & message))
    End Sub

    <Fact>
    Sub PickersCalendarAndDeallocation()
        Dim scheduleId = Schedule()
        ' Multiplying a page count by recordCount checks both at once, since 1 × 1 = 1.
        ' FilterProjects yields project id 5 and the object tree yields object 7; the month 4
        ' query returns 0 because the only inspection falls in month 3.
        Assert.Equal({1, 5, 1, 7, 1, 0, 1, 1, 1, 1, 1, 0}, Run(Function(c) {c.GetProjectAgendamento().Count, c.FilterProjects("Default", "Proj", 0).Single(), c.GetTechnicos().Count,
            c.GetProjectObjectTree("WzVd").Single().ProjectObjectId, c.GetRegionTechnicos("WzRd").Count, c.GetRegionTechnicos("WzZd").Count, c.GetAgendamentorObjects(3, 2024, 2).Count, c.GetAgendamentorObjectsPagingData(3, 2024, 0, 1, 5, recordCount, "Obj").Count * recordCount, c.GetAgendamentorServices(3, 2024, 0).Count,
            c.GetAgendamentorFilterList(5, 0, Nothing, 3, monday, 0, True).Count, c.GetAllProjectObjectWithCheckList("Obj", 2).Count, c.GetAgendamentorObjects(4, 2024, 0).Count}))
        Assert.Equal("Checklisttechnician", Run(Function(c) c.getServiceDetails(7, 2).Single().checklistName & c.GetProjectScheduleDetails(scheduleId).Technician))
        ' The object-status check is False; deallocation and service deletion succeed, deleting by
        ' object and date then returns False, and DeleteInspections succeeds with exists set to
        ' True.
        Assert.Equal({False, True, True, False, True, True}, Run(Function(c) {c.CheckAgendamentorProjectObjectStatus(7, monday), c.DeAllocateAgendamentorInfo(scheduleId), c.DeleteAgendamentorService(scheduleId), c.DeleteAgendamentor(7, monday, 1),
            c.DeleteInspections(1, 5, 7, scheduleId, exists), exists}))
    End Sub

    <Fact>
    Sub ScheduleStatusMaster()
        Dim statusId = Run(Function(c) c.SaveAgendamentorStatus(0, "Waiting"))
        ' Saving an existing id with new text returns that same id, while inserting a new row with
        ' a description already in use returns 0.
        Assert.Equal({statusId, 0}, Run(Function(c) {c.SaveAgendamentorStatus(statusId, "Waiting on client"), c.SaveAgendamentorStatus(0, "Waiting on client")}))
        ' The search "client" matches the renamed status, so page count and recordCount are both
        ' 1.
        Assert.Equal("Waiting on client1", Run(Function(c) c.GetAllAgendamentorStaus(0).Single().Description & c.GetPagingAgendamentorStatus(1, 5, recordCount, "client").Count * recordCount))
    End Sub

    <Fact>
    Sub DynamicControlsAndLookups()
        Dim controls = {New BLDynamicControls With {.ContainerName = "Form", .ControlType = "Text", .ControlName = "Name", .IsSelected = True}}.ToList()
        ' A second insert of the same control returns False, and the existence check finds it by
        ' container, type and name.
        Assert.Equal({True, False, True}, Run(Function(c) {c.InsertDynamicsDatas(controls), c.InsertDynamicsDatas(controls), c.IsexistIndatabase("Form", "Text", "Name")}))
        controls(0).IsSelected = False
        ' Updating stores IsSelected False, which makes the control eligible for
        ' DeleteFormsUnselectedControls.
        Assert.Equal({True, False, True}, Run(Function(c) {c.UpdateDynamicsDatas(controls), c.GetStoreddbControlsName("Form").Single().IsSelected, c.DeleteFormsUnselectedControls()}))
        PI.Data.DataHelper.Execute("INSERT INTO TM_TaskStatus (ID, Description) VALUES (1, 'Open'), (2, 'Done')")
        Dim statuses = BLLookupItems.LookupTypes.TaskManagerStatus
        ' The filter "Op" matches only "Open"; an empty filter with 2 is expected to return a
        ' single item.
        Assert.Equal({1, 1}, Run(Function(c) {c.GetLookupItems("Op", statuses).Count, c.GetLookupItems("", statuses, 2).Count}))
    End Sub

    <Fact>
    Sub SubTemplateMapping()
        Schedule()
        PI.Data.DataHelper.Execute("INSERT INTO RelatorioTemplate (RelatorioTemplateId, Description) VALUES (8, 'Sub')")
        Dim mappings = {New BLSubTemplateMapping With {.RelatorioTemplateId = 1, .RelatorioSubTemplateId = 8, .ServiceId = 3}}.ToList()
        ' The returned id is written back so the later update targets the same mapping.
        mappings(0).SubTemplateMappingId = Run(Function(c) c.InsertAllSubTemplateMapping(mappings))
        ' A repeat insert of the same mapping is expected to return -100; the mapping's service 3
        ' is the seeded checklist.
        Assert.Equal("-100SubChecklist", Run(Function(c) c.InsertAllSubTemplateMapping(mappings) & c.GetSubTemplateMappingItem(1).Single().ReportName & c.GetSubTemplateServices(8).Single().checklistName))
        mappings(0).ServiceId = 9
        ' After the service id changes to 9, which has no checklist row, sub-template 8 lists no
        ' services.
        Assert.Equal("True0", Run(Function(c) c.UpdateAllSubTemplateMapping(mappings) & c.GetSubTemplateServices(8).Count))
    End Sub

    <Fact>
    Sub PEsReportsAndDashboard()
        Schedule()
        ' PE history links object 7 to status 1, giving the PE and project queries one row each.
        PI.Data.DataHelper.Execute("INSERT INTO PEStatus VALUES (1, 'Started'); INSERT INTO PEhistory VALUES (1, 7, 1, '', '2024-03-04', 2); INSERT INTO Zona (AgendamentorId) VALUES (1); INSERT INTO Classification VALUES (1, 'A')")
        Assert.Equal("StartedStartedObjectProject", Run(Function(c) c.GetPEStatus().Single().Description & c.GetPEHistory(7).Single().Description &
            c.GetPEsByTechnicoAndComerical(New PEsByTechnicoAndComericalFilter With {.PEStatusId = 1}).Single().PEName & c.GetProjectsByTechnicoAndComerical(New CHReports.ProjectsByTechnicoAndComerical With {.GestorCommertialId = 1}).Single().ProjectName))
        Dim dashboard = Run(Function(c) c.GetDashboardDetails(True, 2, monday, monday, 0, 0, 0))
        ' A range whose end falls before its start yields 0 inspections, and technician 9 has no
        ' PEs.
        Assert.Equal({1, 1, 1, 1, 1, 1, 0, 0}, {dashboard.Inspections, dashboard.Pending, dashboard.WorkingDays}.Concat(Run(Function(c) {c.GetAllZona().Count, c.GetProject().Single().Released, c.GetClassificationList().Count,
            c.GetDashboardDetails(True, 2, monday, monday.AddDays(-1), 0, 0, 0).Inspections, c.GetPEsByTechnicoAndComerical(New PEsByTechnicoAndComericalFilter With {.TechnicoId = 9}).Count})))
    End Sub

    <Fact>
    Sub WriteLog()
        Assert.True(CBool(Run(Function(c) c.WriteLog("Page failed"))))
        ' The log file is the only file in the Logs folder, and its text is expected to end with a
        ' space, the message and a newline.
        Assert.EndsWith(" Page failed" & Environment.NewLine, File.ReadAllText(Directory.GetFiles(harness.DataDirectory & "/Logs").Single()))
    End Sub
End Class
