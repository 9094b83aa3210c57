Imports PI.Data
Imports PI.Entity

''' <summary>
''' Each test rebuilds the login and seed data; the constructor adds schedule 1 and an older
''' schedule 2 on the same object, both with result 'A'.
''' </summary>
Public Class ProInspectorJsonTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()

    ''' Object 1; its inspection 1 (checklist 7, product 3, execution 5) and an earlier one.
    Public Sub New()
        harness.Login()
        DataHelper.Execute("INSERT INTO Establishment (clientId, verticalId, entityId) VALUES (1, 1, 1); INSERT INTO ChecklistExecution (ID, ID_CH_tblAgendamentor) VALUES (5, 1);
            INSERT INTO Schedule (clientId, establishmentId, checklistId, productId, scheduleDate, InspectionResult) VALUES (1, 1, 7, 3, '2026-01-10', 'A'), (1, 1, 7, 3, '2025-01-10', 'A')")
    End Sub

    Private Function Run(Of T)(operation As Func(Of IProInspectorJson, T)) As T
        Return harness.Call(operation)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Public Sub NotificationAndSettings()
        DataHelper.Execute("INSERT INTO Notifications (NotificationId) VALUES (4); INSERT INTO BusinessVerticals (ClientId, VerticalId, QRScanner) VALUES (1, 1, 1)")
        ' An existing notification gives 1 and the missing ID 9 gives 0.
        Assert.Equal({1L, 0L}, {Run(Function(c) c.UpdateNotification(4)), Run(Function(c) c.UpdateNotification(9))})
        Assert.True(Run(Function(c) c.GetBusinessVerticalsByID(1, 1)).QRScanner)
        Assert.Null(Run(Function(c) c.GetBusinessVerticalsByIDFeedbackModule(1, 1)))
        ' Clearing the token makes the next service call fault with the authentication message.
        harness.Token = Nothing
        Assert.Equal("Authentication Failed", Assert.ThrowsAny(Of FaultException)(Sub() Run(Function(c) c.UpdateNotification(4))).Message)
    End Sub

    <Fact>
    Public Sub DynamicAttributes()
        ' Only 'Color' is configured for object type 2.
        DataHelper.Execute("INSERT INTO DynamicAttributeConfig (ClientId, VerticalId, ObjectTypeId, AttributeName) VALUES (1, 1, 2, 'Color')")
        Dim values = {"Color", "Size"}.Select(Function(name) New CustomDictionary With {.Key = name, .Value = "red"}).ToList()
        ' 'Size' has no configuration row, so only one attribute is saved.
        Assert.Equal(1L, Run(Function(c) c.SaveDynamicAttributes(1, 1, 1, 1, 2, 1, values)))
        ' The stored values come back as a JSON object that holds only the configured attribute.
        Assert.Equal("{""Color"":""red""}", Run(Function(c) c.GetDynamicAttributesValuesByObjectId(1, 1, 1, 1)))
        Assert.True(Run(Function(c) c.DeleteDynamicAttributes(1, 1, 1, 1)))
    End Sub

    <Fact>
    Public Sub ValidityAndReInspection()
        ' A positional insert into every column of ValidityDateSetting, tied to checklist 7 and
        ' result 'A'.
        DataHelper.Execute("INSERT INTO ValidityDateSetting VALUES (1, 7, 'A', 'Y', 1)")
        Dim request As New ObjectValidity With {.ScheduleID = 1, .clientId = 2, .ValidityDate = Run(Function(c) c.GetValiditySettingbySchedule(1, 0, "")).ValidityDate}
        ' The request's clientId 2 does not match schedule 1's client, so no re-inspection is
        ' created.
        Assert.False(Run(Function(c) c.CreateReInspection(request)))
        request.clientId = 1
        Assert.True(Run(Function(c) c.CreateReInspection(request)))
        ' The object's validity should be one year after schedule 1's date, the value set in this
        ' test's expected date.
        Assert.Equal(#1/10/2027#, Run(Function(c) c.GetObjectValidityDate(1)).ValidityDate.Value)
    End Sub

    <Fact>
    Public Sub Scheduling()
        Dim scheduleId = "", scheduleCode = "", invoiceObjectId = 0L
        ' scheduleId and scheduleCode are returned ByRef; scheduleId is a string and is passed
        ' straight to GetAdvanceScheduleData.
        Run(Function(c) c.SaveQuickSchedule(1, 1, 1, 1, New ProjectBasics, New QuickProcess With {.dbEstablishmentID = 1, .dbChecklistId = 8}, scheduleId, scheduleCode))
        Dim schedule = Run(Function(c) c.GetAdvanceScheduleData(1, 1, 1, 1, scheduleId))
        Assert.Equal(8, schedule.ChecklistId)
        schedule.EstablishmentId = 9
        ' Establishment 9 was never seeded, so creating the advance schedule fails.
        Assert.False(Run(Function(c) c.CreateAdvanceSchedule(schedule, 1, 1, 1, 1)))
        Assert.True(Run(Function(c) c.SaveInvoiceObjectAddress(1, 1, 1, 1, 1, 1, 0, Nothing, Nothing, invoiceObjectId)))
    End Sub

    <Fact>
    Public Sub ListsSignatureBalance()
        DataHelper.Execute("INSERT INTO TM_Task (BusinessVerticalsId, ID_PI_ChecklistExecutionDetails, Title) VALUES (0, 8, 'Fix');
            INSERT INTO Documents (ClientId, ProductId, Description) VALUES (1, 3, 'Map'), (1, 3, 'Manual'), (1, 4, 'Map')")
        ' A local count that the two paging calls below fill; inspections receives the
        ' previous-inspection total.
        Dim count = 0L, inspections = 0
        ' The earlier schedule 2 shows up among schedule 1's previous inspections.
        Assert.True(Run(Function(c) c.GetAllPreviousInspectionsReport(1, 1, 3, 7, False, True, 1, 10, inspections)).Contains("""ScheduleId"":2"))
        Assert.True(Run(Function(c) c.GetTaskByListingByExecutionDetailsID(1, 0, 8, "", 1, 10, 1, count)).Contains("Fix"))
        ' "Ma" matches 'Map' and 'Manual' for product 3, so count is 2 while the one-row page
        ' holds 'Map'; the product 4 'Map' is excluded.
        Assert.Equal("Map", Run(Function(c) c.GetAllDocumentsList(3, 1, "Ma", 1, 1, "Description", count)).Single().Description)
        Assert.Equal(2L, count)
        For Each name In {"Ann", "Bob"}
            Assert.True(Run(Function(c) c.UploadSignatureImageFile(1, 1, "iVBORw0KGgo=", name, 0, "CUS")))
        Next
        ' Two uploads with the same arguments except the name leave a single signature row,
        ' holding the last name.
        Assert.Equal("Bob", DataHelper.Scalar("SELECT group_concat(dbName) FROM CED_Signatures"))
        DataHelper.Execute("INSERT INTO Transactions (EmployeeId, Amount) VALUES (1, 50), (1, -20)")
        ' The balance is the sum of the employee's transactions, 50 + (-20) = 30.
        Assert.Equal(30D, Run(Function(c) c.GetEmployeebalanceValue(1)).Balance)
    End Sub
End Class
