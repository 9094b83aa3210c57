Imports PI.Business
Imports PI.Data

''' <summary>
''' Each test logs in and creates a project from a two-activity definition on establishment 4, so
''' activity 1 is Plan and activity 2 is Audit.
''' </summary>
Public Class ProInspectorJsonV1Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' Shared ByRef total from the paging calls; each read sees the value of the most recent call.
    ''' </summary>
    Private count As Long

    ''' Project 4: inspection 1 of object 4, activity 1 and audit 2.
    Sub New()
        harness.Login()
        DataHelper.Execute("INSERT INTO BPMDefinition (ID, ClientId) VALUES (1, 1); INSERT INTO BPMDefinitionActivity (BPMDefinitionId, ActivityName, IsAudit) VALUES (1, 'Plan', 0), (1, 'Audit', 1); INSERT INTO Entity (entityId, clientId, entityName) VALUES (3, 1, 'Acme'); INSERT INTO Establishment (establishmentId, entityId, establishmentName) VALUES (4, 3, 'Dock')")
        Run(Function(c) c.SaveInspections(New BPMScheduleDetails With {.ClientId = 1, .VerticalId = 1, .ID_PI_BPMDefinition = 1, .EstablishmentId = 4, .InspectorId = 1}))
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    Private Function Run(Of T)(operation As Func(Of IProInspectorJsonV1, T)) As T
        Return harness.Call(operation)
    End Function

    ''' <summary>
    ''' Passing the JSON as the assertion message puts the whole payload in the failure output.
    ''' </summary>
    Private Sub Has(text As String, json As String)
        Assert.True(json.Contains(text), json)
    End Sub

    <Fact>
    Sub WorkflowActivities()
        ' Activities come back in definition order, so index 1 is the Audit activity.
        Assert.Equal("Audit", Run(Function(c) c.GetBPMDefinitionByID(1, 1)).Activities(1).ActivityName)
        ' Establishment 4 has one activity returned, which is saved back unchanged.
        Dim survey = Run(Function(c) c.GetActivities(1, 0, 0, 0, 4)).Activities.Single()
        Assert.Equal(1, Run(Function(c) c.SaveUserActivity(survey)))
        ' Cancelling the same activity a second time affects nothing and returns 0.
        Assert.Equal({1L, 0L}, {Run(Function(c) c.CancelActivity(1, 1, 1)), Run(Function(c) c.CancelActivity(1, 1, 1))})
        ' The second comment on project 4's workflow records the cancellation.
        Assert.Equal("Cancelled", Run(Function(c) c.GetWorkflowActivityComments(4)).Comments(1).StatusCode)
        ' Execution 9 with one logged change, used to read the answer history.
        DataHelper.Execute("INSERT INTO ChecklistExecution (ID, ID_PI_Checklist) VALUES (9, 7); INSERT INTO ChecklistExecutionLoging (ChecklistExecutionId, NewValue) VALUES (9, 'Yes')")
        Assert.Equal("Yes", Run(Function(c) c.GetExecutionDetailsHistory(0, 9, 7)).Single().NewValue)
    End Sub

    <Fact>
    Sub SubSchedules()
        Dim enabled As Boolean, status = "", executed As Boolean, message = ""
        ' Returns the new sub-schedule ID when the last argument is 0.
        Dim subId = Run(Function(c) c.SavesubAgendamentor(1, 1, 1, 1, "Hall", 0))
        ' Passing the existing ID updates that sub-schedule and returns the same ID; client 7
        ' returns 0.
        Assert.Equal({subId, 0}, {Run(Function(c) c.SavesubAgendamentor(1, 1, 1, 1, "Hall A", subId)), Run(Function(c) c.SavesubAgendamentor(1, 7, 1, 1, "", 0))})
        Has("Hall A", Run(Function(c) c.GetScheduleDetails(1, 1, 1, 1, 10, 1, count, enabled, status, "A")))
        ' One sub-schedule matches "A"; the ByRef outputs give enabled True and status Pending.
        Assert.Equal("1TruePending", count & enabled & status)
        ' Ties an execution to the sub-schedule, which the status update then reports as executed.
        DataHelper.Execute("INSERT INTO ChecklistExecution (ID_CH_tblAgendamentor) VALUES (?)", subId)
        Assert.True(Run(Function(c) c.UpdateSubAgendamentorStatus(subId, 1, 1, 1, executed, message)))
        ' executed is True and message stays empty.
        Assert.Equal("True", executed & message)
        ' A sub-schedule that has an execution cannot be deleted, while a fresh empty one can.
        Assert.False(Run(Function(c) c.DeleteSchdule(subId)))
        Assert.True(Run(Function(c) c.DeleteSchdule(c.SavesubAgendamentor(1, 1, 1, 1, "", 0))))
    End Sub

    <Fact>
    Sub ReviewAndApproval()
        DataHelper.Execute("UPDATE BPMActivity SET StatusCode = 'Submitted'")
        Run(Function(c) c.GetInspectionDetailsBulkApproval(1, 1, 1, 1, 0, 3, 4, Nothing, 10, 1, count))
        ' Both Submitted activities of the project count toward the bulk-approval total.
        Assert.Equal(2L, count)
        Assert.True(Run(Function(c) c.AcceptRejectBulkApproval(1, {New BPMscheduleIDs With {.scheduleID = 1, .ActivityID = 1}}.ToList(), Now, "", "Approved")))
        ' Calling InsertReviewAll twice with the same arguments gives the same result.
        Assert.Equal(Run(Function(c) c.InsertReviewAll(2, 1, 1)), Run(Function(c) c.InsertReviewAll(2, 1, 1)))
        ' Of activities 2 and 9 only 2 belongs to the project, so one activity is accepted.
        Assert.Equal(1, Run(Function(c) c.AcceptAllActivities(New ReviewList With {.ReviewAllActivityID = 2, .ActivityIDs = {2L, 9L}.ToList()}, 1)))
        ' The review-level JSON lists Approved and Accepted, each followed later by a 2, in that
        ' order.
        Assert.True(Run(Function(c) c.GetProjectReviewLevel(1, 1, 4, 2, 10, 1, count)) Like "*Approved*2*Accepted*2*")
    End Sub

    <Fact>
    Sub Signatures()
        ' An empty image string is rejected.
        Assert.Equal({True, False}, {Run(Function(c) c.UploadBPMActivitySignatureImages(1, 2, "iVBORw==")), Run(Function(c) c.UploadBPMActivitySignatureImages(1, 2, ""))})
    End Sub

    <Fact>
    Sub InspectionListsAndDashboards()
        ' The common filter "Do" matches the establishment name 'Dock'.
        Has("Dock", Run(Function(c) c.GetInspections(1, 1, 1, 1, 0, 3, 4, 10, 1, count, New BaseFilters With {.commonFilter = "Do"})))
        ' These arguments give an empty JSON array.
        Assert.Equal("[]", Run(Function(c) c.GetMyInspectionsList(1, 1, 1, 2, 0, 0, 0, 10, 1, count, Nothing)))
        ' The dashboard counts the single scheduled inspection, and the activity dashboard counts
        ' both pending activities.
        Has("Scheduled"",""Total"":1", Run(Function(c) c.GetDashboardDetails(1, 1, 1, 1, 0, 0, 0, 10, 1, count, Nothing)))
        Has("Pending"",""Total"":2", Run(Function(c) c.GetActivityDashboardDetails(1, 1, 1, 1, 0, 0, 0, 10, 1, count, Nothing)))
        Has("Audit", Run(Function(c) c.GetInspectionDetails(1, 1, 1, 1, 4, 10, 1, count)))
        Has("Plan", Run(Function(c) c.GetAllInspectionActivityList(1, 1, 1, 1, 0, 0, Nothing, 10, 1, count)))
        ' Asking for activity 2 returns a JSON array starting with that activity's ID.
        Has("[{""ID"":2,", Run(Function(c) c.GetInspectionDetailsById(1, 1, 1, 1, 1, 2)))
    End Sub

    <Fact>
    Sub NotificationsAndDeviceTokens()
        DataHelper.Execute("INSERT INTO Notifications (NotificationId, UserId, Title, CreatedDate) VALUES (5, 1, 'A', '2026-01-02'), (6, 1, 'B', '2026-01-03')")
        ' The page returns one notification, 'B', while count reports both of user 1's
        ' notifications.
        Assert.Equal("B2", Run(Function(c) c.GetNotificationDetails(1, 1, 1, count)).Notifications.Single().Title & count)
        ' User 1 can mark notification 5 as read; the same request for user 2 returns 0.
        Assert.Equal({1L, 0L}, {Run(Function(c) c.SaveNotificationStatus(5, "Read", 1)), Run(Function(c) c.SaveNotificationStatus(5, "Read", 2))})
        ' After one is marked read, one unread notification remains for the badge.
        Assert.Equal(1L, Run(Function(c) c.GetNotificationBadgeCount(1)))
        ' A second token for the same device I1 returns the same result as the first.
        Assert.Equal(Run(Function(c) c.SaveUserToken(1, "t1", "iOS", "I1")), Run(Function(c) c.SaveUserToken(1, "t2", "iOS", "I1")))
        ' Deleting the device token a second time finds nothing and returns 0.
        Assert.Equal({1L, 0L}, {Run(Function(c) c.DeleteUserDeviceToken("I1")), Run(Function(c) c.DeleteUserDeviceToken("I1"))})
    End Sub

    <Fact>
    Sub LookupsAndSync()
        ' Links user 1 to entity 3 and product 5 with checklist 'Gas', adds a sync row for entity
        ' 3, and adds lookups with parents 2 and 3.
        DataHelper.Execute("INSERT INTO UserEntity (UserId, EntityId) VALUES (1, 3); INSERT INTO EntityProduct (EntityID, ProductID, UserId) VALUES (3, 5, 1); INSERT INTO Checklist (checklistId, clientId, checklistName) VALUES (7, 1, 'Gas'); INSERT INTO ChecklistManagement (ProductId, ChecklistId) VALUES (5, 7); INSERT INTO FOSyncTables (ClientId, TableCode, ReferenceId) VALUES (1, 'E', 3); INSERT INTO Lookup (LookupType, ClientId, VerticalId, LanguageId, Description, ParentId) VALUES (1, 1, 1, 1, 'L', 2), (1, 1, 1, 1, 'P', 3)")
        Has("Acme", Run(Function(c) c.GetEntityListPaging(1, 1, 0, 1, 0, "", 10, 1, count)))
        Assert.Equal(1L, count)
        Has("Gas", Run(Function(c) c.GetUserChecklistLookUp(1, 1)))
        Has("admin", Run(Function(c) c.GetUserEntityProductLookUp(1)))
        Assert.Equal(3L, Run(Function(c) c.GetSyncListByTableCode(1, 1, 1, "E")).Single().ReferenceId)
        ' Of the parent list "3,4" only lookup 'P' (parent 3) matches; 'L' has parent 2.
        Assert.Equal("P", Run(Function(c) c.GetAllLookUpItemsForMultipleParent(1, 1, 1, 1, 1, "3,4", "", 10, 1, count)).Single().Description)
    End Sub

    <Fact>
    Sub TaskWorkflows()
        ' Execution 1 of workflow 8 has details for users 1 and 2, with attribute rows for details
        ' 20 and 21.
        DataHelper.Execute("INSERT INTO TaskWorkflowExecution (TaskWorkflowExecutionId, WorkflowId) VALUES (1, 8); INSERT INTO TaskWorkflowExecutionDetails (TaskWorkflowExecutionId, WorkflowActivityId, UserId, ActivityName) VALUES (1, 20, 1, 'Fix'), (1, 21, 2, 'See'); INSERT INTO TaskWorkFlowDetailsAttributesStatus (TaskWorkFlowDetailsId, AttributeName) VALUES (20, 'Cost'), (21, '')")
        ' Only the detail assigned to user 1 comes back.
        Assert.Equal("Fix", Run(Function(c) c.GetTaskWorkflowDetailsByUserId(1, 8)).Single().ActivityName)
        ' Of the two attribute rows only 'Cost' is returned.
        Assert.Equal("Cost", Run(Function(c) c.GetWorkFlowDetailsAttributesStatus(1)).Single().AttributeName)
    End Sub

    <Fact>
    Sub DocumentsAndReport()
        ' Document lists for products 5 and 6; the project's schedule is moved to product 5.
        DataHelper.Execute("INSERT INTO DocumentsList (ProductId, Title) VALUES (5, 'M'), (6, 'G'); UPDATE Schedule SET productId = 5")
        ' Filtering on product "5" returns only the 'M' document.
        Assert.Equal("M", Run(Function(c) c.GetDocumentDetails(1, 10, 1, "5", count)).Documents.Single().Title)
        Assert.True(File.Exists(Run(Function(c) c.GetGenericReportExportToPDFFO(1, 1, 1, 1, 5, "3", 0, "", ""))))
        ' Product 6 has no schedule data, so the export faults with "No Records Found".
        Assert.Equal("No Records Found", Assert.ThrowsAny(Of FaultException)(Sub() Run(Function(c) c.GetGenericReportExportToPDFFO(1, 1, 1, 1, 6, "", 0, "", ""))).Message)
    End Sub
End Class
