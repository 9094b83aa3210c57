Imports PI.Data
Imports PI.Entity

''' <summary>
''' Every test reuses a seeded entity, establishment and closed schedule, adds its own setup SQL,
''' and asserts inside an action. Later calls see rows and out values from earlier ones.
''' </summary>
Public Class PropertyInspector20Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' count and rowCount are separate because the paging methods write their totals back as Long
    ''' or Integer.
    ''' </summary>
    Private count As Long
    Private rowCount As Integer
    ''' <summary>
    ''' never is passed wherever a date filter is not used.
    ''' </summary>
    Private ReadOnly never As Date = Date.MinValue

    Private Sub Run(setup As String, test As Action(Of IPropertyInspector))
        ' The base script ends with a semicolon, so setup can be appended as further statements or
        ' left empty.
        DataHelper.Execute("INSERT INTO Entity (clientId, entityName) VALUES (1, 'Park');
            INSERT INTO Establishment (clientId, verticalId, entityId, establishmentName) VALUES (1, 1, 1, 'Shop');
            INSERT INTO Schedule (clientId, verticalId, establishmentId, scheduleCode, status, Lifecycle, ClosedDate) VALUES (1, 1, 1, 'I1', 'Closed', 4, '2026-05-02');" & setup)
        harness.Call(Of IPropertyInspector, Object)(Function(service) test.DynamicInvoke(service))
    End Sub

    Private Shared Function Joined(ParamArray values As Object()) As String
        Return String.Join(" ", values)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub JobSchedules()
        Run("", Sub(service)
            Dim job As New BLJobs_Schedule With {.ScheduleName = "Night", .StartDate = #2026-01-01#, .EndDate = #2026-12-31#, .StartTime = #2026-01-01 22:00:00#, .CommunicationType = "Mail"}
            ' again receives the message from SaveJobSchedule. It is read right after the second
            ' save, which sets it to RecordAlreadyExists.
            Dim again = ""
            ' The duplicate check returns 0 before the first save and a repeat save returns 0. A
            ' start-time filter of 8 AM excludes the 22:00 job. After DeleteSchedule, reading
            ' schedule 1 returns Nothing.
            Assert.Equal("0 1 0 RecordAlreadyExists Mail 1 0 Night 1 1 True", Joined(service.GetSchedule_Duplication("Night"), service.SaveJobSchedule(job, again),
                service.SaveJobSchedule(job, again), again, service.GetModifyScheduleDetails(1).CommunicationType, service.GetFilterSchedule("nigh", 1, 9, rowCount).Count,
                service.GetJobSchedulePagingData(1, 9, rowCount, "", never, never, #8:00:00 AM#, "").Count,
                service.GetDuplicationCriteria(job).ScheduleName, service.GetAllActiveSchedule().Count(), service.DeleteSchedule(1), service.GetModifyScheduleDetails(1) Is Nothing))
        End Sub)
    End Sub

    <Fact>
    Sub BatchRunsHistoryAndCommunication()
        Run("INSERT INTO Jobs_CompletedLog (JobCompletedId, ErrorMessage) VALUES (1, 'No mail'); INSERT INTO InspectionCommunicationLog (JobCompletedId, ScheduleId) VALUES (1, 1)", Sub(service)
            ' The closure counts again on each call. Schedule I1 is pending before
            ' InsertInspectionCommunication records it and not pending afterwards.
            Dim pending = Function() service.GetPendingInspectionsPagingData(1, 9, rowCount, "i1", Nothing, "", "", True, False, Nothing, Nothing, Nothing, #2026-05-02#, Nothing, Nothing, "").Count
            Dim completed As New BLJobs_Completed With {.ScheduleName = "Night"}
            ' InsertInspectionCommunication returns True for a list and False for Nothing, and the
            ' stored MailTypeId is the 3 passed in. The seeded error log and communication log
            ' rows feed the last two values.
            Assert.Equal("1 1 2 True False 3 0 2 1 1 Shop No mail 1", Joined(pending(), service.InsertJobsCompleted(completed), service.InsertObjectJobsCompleted(completed),
                service.InsertInspectionCommunication(1, 3, {New BLInspectionCommunication With {.ScheduleId = 1}}.ToList()), service.InsertInspectionCommunication(9, 3, Nothing),
                service.GetInspectionCommunication(1).Single().MailTypeId, pending(), service.GetJobSchedulePagingData(1, 9, rowCount, "", "night", never, never, never, never).Count,
                service.GetPagingScheduleNamePopup(1, 9, rowCount, "").Count, service.GetJobHistoryMasterPagingData(1, 9, rowCount, "shop", 1, 2, #2026-05-01#, #2026-05-31#, never, never, never, never).Count,
                service.GetJobHistorySubPagingData(1, 9, rowCount, 1, 1, Nothing, never, never, never, never).Single().EstablishmentName,
                service.GetCompletedListErrorlog(1).Single().ErrorMessage, service.GetInspectionCommunicationErrorlog(1, 9, rowCount, 1, 0).Count))
        End Sub)
    End Sub

    <Fact>
    Sub TransparencyAndOrgHierarchy()
        Run("", Sub(service)
            Dim user As New BLTransparancyData With {.UserId = 1, .UserName = "admin"}
            Dim key = ""
            ' The second save with the same user returns 0 and writes RecordAlreadyExists into
            ' key, which is read after it.
            Assert.Equal("1 0 RecordAlreadyExists admin 1 1 Budget 1 True", Joined(service.SaveOrUpdateTransparancyData(user, key), service.SaveOrUpdateTransparancyData(user, key), key,
                service.GetTransparancyId(1).UserName, service.DeleteTransparancyUserId(1),
                service.SaveTransparencyData(New TransparencyData With {.ClientId = 1, .Description = "Budget"}), service.GetTransparencyDatabyID(1).Description,
                service.GetAllTransparencyDataPaging(1, "bud", 0, 9, Nothing, count).Count, service.DeleteTransparencyData(1)))
            Dim code = "X"
            Dim unit As New OrgHierarchy With {.OrgName = "HQ", .OrgCode = "H"}
            ' The id returned by the first save is bound to the ? parameter, linking the seeded
            ' entity to the new unit. This is why GetOrgIdForEntity later returns 1.
            DataHelper.Execute("UPDATE Entity SET OrgHierarchyId = ?", service.SaveOrgHierarchy(unit, 1, 1, 1, 1))
            ' The check runs before the assertion's repeat save. It reports 1 and
            ' RecordAlreadyExists and replaces the placeholder "X" in code with the stored code H.
            Dim duplicate = service.CheckDuplicationForOrgHierarchy(1, "HQ", 0, code, 1)
            Assert.Equal("0 1 RecordAlreadyExists H 1 1 True True 1", Joined(service.SaveOrgHierarchy(unit, 1, 1, 1, 1), duplicate.Item1, duplicate.Item2, code, service.GetIdForOrgHierarchy(1, "HQ", 1),
                service.GetAllOrgHierarchyList(1, 1).Count, service.GetAllOrgHierarchyPaging(1, 1, 1, 1, "hq", 9, 1, count).Contains("HQ"),
                service.CheckParentDuplication(1, 0, 1), service.GetOrgIdForEntity(1, 1)))
        End Sub)
    End Sub

    <Fact>
    Sub ProjectDashboardPeriodicChangesAndConsent()
        Run("INSERT INTO TM_Task (EntityId, StatusType) VALUES (1, 'Open'); INSERT INTO ConsentData (ObjectId, ConsentDate) VALUES (1, '2026-01-01'), (1, '2026-02-01')", Sub(service)
            ' Each report's first cell comes from the seed: the Closed status, Shop, code I1, and
            ' the Open task.
            Assert.Equal("Closed Shop I1 Open", Joined(service.GetProjectBarChartReportData(1, 1, 1, 1).Rows(0)(0), service.GetProjectBubbleChartReportData(1, 1, 1, 1).Rows(0)(0),
                service.GetProjectExecutionReportData(1, 1, 1, 1).Tables(0).Rows(0)(1), service.GetProjectTaskReportData(1, 1, 1, 1).Rows(0)(0)))
            ' SavePeriodicInspection writes NextDate onto the establishment row. A page of one
            ' consent returns the later consent date while count reports both.
            Assert.Equal("1 2027-03-01 1 1 0 2026-02-01 2", Joined(service.SavePeriodicInspection(New PeriodicInspection With {.EstablishmentId = 1, .NextDate = #2027-03-01#}),
                DataHelper.Scalar("SELECT date(nextDate) FROM Establishment"), service.SaveChangeLogs(New ChangeLog With {.ClientId = 1, .TableName = "Entity", .Description = "Renamed"}),
                service.GetAllChangeLogPaging(1, "ren", "Entity", 0, 9, Nothing, count).Count, service.GetAllChangeLogPaging(1, "", "Users", 0, 9, Nothing, count).Count,
                service.GetConsentDataPaging(1, 0, 1, Nothing, count).Single().ConsentDate.Value.ToString("yyyy-MM-dd"), count))
        End Sub)
    End Sub

    <Fact>
    Sub EnterpriseSettingsAndWorkflowDefinitions()
        Run("INSERT INTO BPMDefinition (ClientId, Description) VALUES (1, 'Review'); INSERT INTO NotificationDefinition (ClientId, VerticalId, NotificationCode, NotificationName) VALUES (1, 1, 'N1', 'Late');
            INSERT INTO EscalationWorkFlow (ClientId) VALUES (1); INSERT INTO TaskWorkFlow (ClientId, AnswerId, TaskTypeId) VALUES (1, 7, 2); INSERT INTO TM_Task (ID_PI_ChecklistExecutionDetails, Title) VALUES (5, 'Fix')", Sub(service)
            Dim code = ""
            ' Gas saves under code G, and Oil with the same code G already exists. The two update
            ' calls then return Saved and the API name reads back as ERP.
            Assert.Equal("RecordSavedSuccessfully RecordAlreadyExists RecordSavedSuccessfully RecordSavedSuccessfully ERP Park", Joined(service.CheckProductAsMenu(1, 1, 1, 1, 1, Nothing, 0, "Gas", "G"),
                service.CheckProductAsMenu(1, 1, 1, 1, 1, Nothing, 0, "Oil", "G"), service.UpdateClientBasics(New BLClients With {.ClientId = 1, .ClientName = "Acme"}), 
                service.UpdateEnterpriseApi(New EnterpriseAPI With {.ClientId = 1, .APIName = "ERP"}), service.GetEnterpriseValues(1).APIName, service.GetAllEntity(1).Single().entityName))
            ' The duplicate check on "Late" returns 1 and writes the existing code N1 into code.
            ' GetTaskId(5) finds the task by the seeded detail id 5, and GetTaskType(7) maps
            ' answer 7 to task type 2.
            Assert.Equal("Review True 1 N1 1 1 Fix 2", Joined(service.GetAllBPMDefinition(1).Single().Description, service.GetAllNotificationDefinitionPaging(1, 1, 1, 1, "lat", 9, 1, count).Contains("N1"),
                service.CheckDuplicationForNotificationDefinition(1, "Late", 0, code).Item1, code,
                service.GetAllEscalationWorkFlow(1).Count, service.GetAllTaskWorkFlow(1).Count, service.GetTaskId(5).Description, service.GetTaskType(7)))
        End Sub)
    End Sub

    <Fact>
    Sub AdminTemplatesObjectImportSupervisorsAndSignatures()
        ' The folder has a random name, so the two imports in this test read only this file.
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        ' The file has a semicolon-separated header and one object row.
        File.WriteAllText(Path.Combine(folder, "o.csv"), "code;name;address" & vbLf & "O1;One;Street")
        Run("INSERT INTO Users (UserId, UserName, Password, clientId) VALUES (2, 'bo', 'x', 1), (3, 'cy', 'x', 1); INSERT INTO UserEntity (UserId, EntityId) VALUES (2, 1), (3, 1);
            INSERT INTO PI_CheckListAdditonalSignature (ServiceTypeId, Code) VALUES (4, 'S1')", Sub(service)
            Dim key = ""
            Dim import = Function() service.SaveImportObject(1, 1, 1, folder, "o", ".csv", "o.csv", 1, 1, key)
            ' Saving the Home template twice replaces the HTML, so a single row with <b/> remains.
            ' UpdateChartCategory stores width 5 in the chart category row.
            Assert.Equal("True True <b/> True 5", Joined(service.CreateAndUpdateAdminTemplate(1, "Home", "<p/>", "G"), service.CreateAndUpdateAdminTemplate(1, "Home", "<b/>", "G"),
                service.GetAdminTemplate("Module", 1, "Home", "G").Single().Html, service.UpdateChartCategory("c1", 5, 3, 4), DataHelper.Scalar("SELECT Width FROM ChartCategory")))
            ' The first import returns True and Saved, and the same file again returns False and
            ' Exists.
            Assert.Equal("True RecordSavedSuccessfully False RecordAlreadyExists", Joined(import(), key, import(), key))
            Dim mapping As New ImmediateSupervisors With {.ClientId = 1, .ID_PI_Entity = 1, .UserId = 2, .ImmediateSupervisorId = 3}
            ' GetMultipleEntityUsers returns only bo here. The mapping saves once and then returns
            ' 0, its supervisor reads as cy, and the delete returns True.
            Assert.Equal("bo 1 0 cy True", Joined(DirectCast(service.GetMultipleEntityUsers(1, 1, 1, 1, 1, 3), List(Of Lookup)).Single().Name, service.SaveSupervisorMapping(mapping),
                service.SaveSupervisorMapping(mapping), service.GetSupervisorMappingPaging(1, 1, 1, 1, "bo", 9, 1, 1, count).Single().SupervisorName, service.DeleteSupervisorRecord(1, 1)))
            ' key is reset so that the last value shows only what the signature check writes.
            key = ""
            ' The check finds the seeded S1 for service type 4, returning True with
            ' RecordAlreadyExists.
            Assert.Equal("1 S1 True RecordAlreadyExists", Joined(service.GetAdditionalSignatureList(4, 0, 9, Nothing, count).Count, service.GetAdditionalSignature(1, 4).Code,
                service.CheckPI_CheckListAdditonalSignature(0, "S1", 4, key), key))
        End Sub)
    End Sub
End Class
