''' <summary>
''' Runs the IProInspectorJson service through a Harness against one fixture. The constructor logs
''' in and inserts rows for an entity, object, schedule, checklist execution, version, device,
''' module, access levels, template, formulas and notifications, in one multi-statement SQL batch
''' and mostly keyed to id 1. Each Fact hands a block of assertions to Check, which runs it inside
''' harness.Call, and Dispose releases the harness. xUnit builds a new instance for each test, so
''' every test starts from this seed. Values that calls return through ByRef arguments land in
''' locals that are asserted after Check returns.
''' </summary>
Public Class ProInspectorJson4Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()

    Public Sub New()
        harness.Login()
        ' Values the tests rely on: two answer rows for execution 1 with Scale 5 and 4, and iOS
        ' 3.0 marked mandatory. There are access levels of UIType 2 and 1 for group 5, the
        ' PermissionId given to the users. The formula parts are 'Q1' and '* 2', and user 1 has
        ' notifications on D1, on no device and on D2.
        PI.Data.DataHelper.Execute("INSERT INTO Entity (entityName,email,Mobile) VALUES ('Acme','a@x','+351'); INSERT INTO Establishment (entityId) VALUES (1); INSERT INTO Schedule (clientId,establishmentId,inspectorId,scheduleDate,productId) VALUES (1,1,1,'2026-05-01',1);
        INSERT INTO ChecklistExecution (ID_CH_tblAgendamentor) VALUES (1); INSERT INTO CheckListConfig (ID_PI_Checklist,ParentId) VALUES (1,0); INSERT INTO ChecklistExecutionDetails (ID_PI_ChecklistExecution,ID_PI_ChecklistConfiguration,Scale,UserID) VALUES (1,1,5,1),(1,1,4,1);
        INSERT INTO VersionManagement (DeviceType,Version,IsMandatory) VALUES ('iOS','3.0',1); INSERT INTO Device (DeviceId,IsLoggedIn) VALUES ('D1',1); INSERT INTO Modules (ClientId,ModuleCode) VALUES (1,1);
        UPDATE Users SET PermissionId=5; INSERT INTO _WELMERIA_UI_AccessLevels (UIType,UIName,GroupId) VALUES (2,'Menu',5),(1,'Web',5); INSERT INTO ExternalUser (EntityId,EmailId) VALUES (1,'p@x');
        INSERT INTO EmailType (Code) VALUES ('SCRM'); INSERT INTO EmailTemplate (EmailTypeId,Subject,Body) VALUES (1,'Off','Off'); INSERT INTO Checklist (checklistName) VALUES ('I');
        INSERT INTO ChecklistManagement (ProductId,ChecklistId) VALUES (1,1); INSERT INTO UserSettingsDetails (UserId,ProductId) VALUES (1,1); INSERT INTO DocumentHeader (ScheduleId) VALUES (1);
        INSERT INTO FormulaConfigDetails (FormulaHeaderId,SortOrder,Expression,IsDynamic,ChecklistConfigId) VALUES (1,1,'Q1',1,1),(1,2,'* 2',0,0); INSERT INTO InspectionCompleteSettings (ProductId,Code) VALUES (1,'Sign');
        INSERT INTO Notifications (UserId,DeviceId,CreatedDate) VALUES (1,'D1','2026-05-02'),(1,NULL,'2026-05-03'),(1,'D2','2026-05-04')")
    End Sub


    ''' <summary>
    ''' harness.Call needs a function, so the Action is wrapped and the Nothing that DynamicInvoke
    ''' returns is dropped; an assertion that fails inside comes out wrapped in a
    ''' TargetInvocationException unless the harness unwraps it.
    ''' </summary>
    Private Sub Check(checks As Action(Of IProInspectorJson))
        harness.Call(Of IProInspectorJson, Object)(Function(c) checks.DynamicInvoke(c))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Public Sub AppUsersAndAccess()
        Check(Sub(c)
            Assert.Equal({False, True}, {c.ValidateVersion("2", "iOS"), c.ValidateVersion("3.0", "iOS")})
            Assert.Equal("3.0", c.GetNewVersion("1", "iOS").Version)
            ' The first logout of D1 reports 1 and the repeat reports 0.
            Assert.Equal({1L, 0L}, {c.LogOutDevice("D1"), c.LogOutDevice("D1")})
            Assert.Equal("Menu", c.GetMobileAccessLevelBasedOnUserId(1).Single().UIName)
            ' Both seeded access levels come back here, while the mobile lookup above keeps only
            ' the UIType 2 Menu row.
            Assert.Equal(2, c.PI_AccessLevel(0, 1, 0).Count)
            Assert.Equal({True, False}, {c.IsEnabledModules(1), c.IsEnabledModulesV3(1, 2)})
            Assert.Equal({True, False}, c.GetAllModules(1).Select(Function(m) m.IsEnabled))
            Assert.Equal("admin", c.GetUsers(1).Single().UserName)
            Assert.Equal({"p@x", ""}, {c.GetExternalUserLoginIdByObjectId(1), c.GetExternalUserLoginIdByObjectId(9)})
            Assert.Equal("Acme", c.GetOfflineEntities().Single().Description)
            Assert.Equal(1, c.GetPanelManagementData(1, 0, True, #5/1/2026#, #5/2/2026#, 0).Inspections)
        End Sub)
    End Sub

    <Fact>
    Public Sub InspectionLifecycle()
        Check(Sub(c)
            Assert.Equal({True, False}, {c.UpdateInspectionDate(1, 1, #9:00#, #10:00#), c.UpdateInspectionDate(1, 1, #9:00#, #8:00#)})
            Assert.Equal(1, c.GetInspectionStatus(1))
            ' Order matters: after CancelInspectionV3 the inspection reads as closed, so the older
            ' CancelInspection then returns False.
            Assert.Equal({True, True, False}, {c.CancelInspectionV3(1, 1, "", 1), c.GetInspectionClosedStatus(1, 1), c.CancelInspection(1, 1, "", 1)})
            Assert.Single(c.GetNotificationList(1, "").Where(Function(n) n.Title = "Off"))
            Assert.Equal({True, False}, {c.UpdateDocumentPrintCount(1), c.UpdateDocumentPrintCount(9)})
            Assert.Equal("Sign", c.InspectionCompleteSettings(1).Single().Code)
            ' 100 plus 23 VAT gives 123, and GetVatPercent below reads that 23 back.
            Assert.Equal({True, False}, {c.SaveInspectionPrice(1, 1, 100, 23, 123), c.SaveInspectionPrice(2, 1, 0, 0, 0)})
            Assert.Equal(23D, c.GetVatPercent(1, 1, 1))
        End Sub)
    End Sub

    <Fact>
    Public Sub ChecklistAndAnswers()
        Dim formulaText = ""
        Check(Sub(c)
            Assert.NotNull(c.GetConfiqurationParentSetWithExecutionSet(1, 1, 1).Single().Execution)
            Assert.Equal(1, c.GetChecklistManagementInfo(1).CurrowNo)
            ' The dynamic 'Q1' row takes Scale 5 from config 1's answer, and formulaText receives
            ' the parts joined by SortOrder, giving 'Q1 * 2'.
            Assert.Equal("5", c.GetFormulaConfigDetailsForHeaderId(1, 1, formulaText, 1).Single().Value)
            Assert.True(c.DeleteExecutionDetails(1))
            ' Detail 1 was deleted just above, so of {2, 1} only 2 deletes; the results keep the
            ' input order.
            Assert.Equal({True, False}, c.DeleteExecutionDetailsList(1, {2, 1}.Select(Function(id) New ExecutionDetailsList With {.ExecutionDetailsId = id}).ToList()).Select(Function(a) a.IsDeleted))
        End Sub)
        Assert.Equal("Q1 * 2", formulaText)
    End Sub

    <Fact>
    Public Sub ImagesAndSignatures()
        ' The upload sends the Base64 text with '/', '+' and '=' replaced by WELMERIA tokens, and
        ' GetImageData must still return the original text.
        Dim image = Convert.ToBase64String({251, 255, 191, 0}), errorCode = ""
        Check(Sub(c)
            Assert.Equal("a.png", c.UploadInspectionImages(1, "d/a.png", "", image.Replace("/", "WELMERIA_").Replace("+", "WELMERIA-").Replace("=", "WELMERIA,"), "", "", 7))
            Assert.Equal(image, c.GetImageData(1).Single().ImageBase64String)
            Assert.Equal("b.png", c.UploadObservationImages(1, "b.png", "", image, "", "", 3, 1))
            Assert.Single(c.GetObservationImageData(1))
            Assert.Single(c.GetObservationImageDataByScheduleId(1, 1))
            ' Detail 9 does not exist, so one attachment comes back and errorCode becomes
            ' RecordNotFound.
            Assert.Single(c.UploadExecutionAttachments({1, 9}.Select(Function(id) New BLCheckListExeImages With {.dbID_PI_ChecklistExecutionDetails = id, .ImageBase64String = image}).ToList(), errorCode))
            Assert.Equal({True, False}, {c.UploadSignatureImage(1, "C", image), c.UploadSignatureImage(1, "X", image)})
        End Sub)
        Assert.Equal("RecordNotFound", errorCode)
    End Sub

    <Fact>
    Public Sub NotificationsAndSms()
        Dim recordCount = 0
        Check(Sub(c)
            ' D1 counts two of the three seeded notifications; the D2 row is left out.
            Assert.Equal(2L, c.GetNotificationCount(1, "D1"))
            Assert.Equal({True, False}, {c.UpdateNotificationStatus(1, 2), c.UpdateNotificationStatus(5, 1)})
            Assert.Single(c.GetNotificationList(1, "D1"))
            ' With one row per page only the D1 row comes back, while recordCount reports 2
            ' matches.
            Assert.Equal("D1", c.GetAllNotificationList(1, "", #5/1/2026#, #5/9/2026#, "Unread", 1, 1, recordCount).Single().DeviceId)
            Assert.True(c.DeleteNotification(3))
            Assert.True(c.SendSMS(1, "", "", 1))
        End Sub)
        Assert.Equal(2, recordCount)
        Assert.Equal("+351", File.ReadAllLines(Directory.GetFiles(harness.DataDirectory & "/SMS").Single())(0))
    End Sub
End Class
