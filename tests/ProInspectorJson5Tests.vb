Imports PI.Data

''' <summary>
''' Tests add their own rows with DataHelper.Execute on top of the constructor's seed and assert on
''' the results of service calls made through Run; each Fact gets a fresh instance and harness.
''' </summary>
Public Class ProInspectorJson5Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' These receive ByRef outputs: count for paging totals, and message and scheduleIds for
    ''' CreateQuickSchedule. count is reused across calls, so it must be read right after the call
    ''' that set it.
    ''' </summary>
    Private count As Integer, message As String, scheduleIds As New List(Of String)

    ''' Object 1 of entity 1; admin's product 3 (Lifts), its checklist 7; inspection 1 of object 1, execution 5.
    Public Sub New()
        harness.Login()
        DataHelper.Execute("INSERT INTO Establishment (entityId) VALUES (1);
            INSERT INTO PIServiceTypes (PIServiceTypesId, Description) VALUES (3, 'Lifts'); INSERT INTO Checklist (checklistId, checklistName, PIServiceTypeId) VALUES (7, 'Lift', 3);
            INSERT INTO Schedule (establishmentId, checklistId, inspectorId, scheduleCode, scheduleDate) VALUES (1, 7, 1, 'S1', '2026-05-04');
            INSERT INTO ChecklistExecution (ID, ID_CH_tblAgendamentor) VALUES (5, 1); INSERT INTO UserSettingsDetails (UserId, ProductId) VALUES (1, 3)")
    End Sub

    Private Function Run(Of T)(operation As Func(Of IProInspectorJson, T)) As T
        Return harness.Call(operation)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Public Sub LoginAndMpin()
        Dim user = Run(Function(c) c.ValidateLoginToken("admin", "admin", 2, ""))
        ' The token is expected to be 36 characters long. A wrong password returns Nothing here,
        ' whereas ValidateLogin below raises a FaultException for the same input.
        Assert.Equal("Default client36 True", user.lstEnterprise.Single().Name & user.UserToken.Length & " " & Run(Function(c) c.ValidateLoginToken("admin", "wrong", 2, "") Is Nothing))
        Assert.Equal("Invalid Username or Password", Assert.ThrowsAny(Of FaultException)(Sub() Run(Function(c) c.ValidateLogin("admin", "wrong", 2))).Message)
        DataHelper.Execute("UPDATE Users SET ErpUserId = 40; UPDATE Client SET dbEnableSSO = 1; INSERT INTO LicenseInfo (ClientId, LicenseKey) VALUES (1, 'KEY')")
        ' A four-digit PIN registers, the two-digit '12' is refused, and the stored '1234' then
        ' looks up as Success for ErpUserId 40 with license key 'KEY'.
        Assert.Equal("Success Failure Success", Run(Function(c) c.RegisterMPIN(40, "1234", "", "KEY").Status & " " & c.RegisterMPIN(40, "12", "", "KEY").Status & " " & c.GetMPINUserDetails(40, "1234", "", "", "KEY").Status))
        Assert.Equal("Invalid PIN", Assert.ThrowsAny(Of FaultException)(Sub() Run(Function(c) c.GetMPINUserDetails(40, "9999", "", "", "KEY"))).Message)
        ' And, not AndAlso, so both users are queried: user 1 must be active and user 2 not.
        Assert.True(Run(Function(c) c.IsActiveUser(1) And Not c.IsActiveUser(2)))
    End Sub

    <Fact>
    Public Sub Passwords()
        ' The string is built left to right, so both flags are read (True, joined with And) before
        ' GeneratePassword runs. The call returns the password it was given, 'secret1', and
        ' afterwards neither flag is set, so Or yields False.
        Assert.Equal("True secret1 False", Run(Function(c) (c.IsForceChangedPassword(1) And c.GetPasswordExpiry(1)) & " " & c.GeneratePassword(1, 1, 1, "secret1", 1, False, "", "") & " " & (c.IsForceChangedPassword(1) Or c.GetPasswordExpiry(1))))
        ' Reusing the current password 'admin' is refused with a fault.
        Assert.Equal("Password already used", Assert.ThrowsAny(Of FaultException)(Sub() Run(Function(c) c.ReGeneratePassword(1, 1, 1, "admin", 1, "", ""))).Message)
        DataHelper.Execute("UPDATE Users SET Email = 'a@x.pt'; INSERT INTO ExternalUser (ContactId) VALUES (9)")
        Dim mails = Directory.CreateDirectory("/tmp/teltatra-test-mail"), password = Run(Function(c) c.ReGeneratePassword(0, 1, 1, "", 1, "", "A@x.pt"))
        Assert.True(Run(Function(c) c.IsForceChangedPassword(1)) AndAlso mails.GetFiles().Any(Function(mail) File.ReadAllText(mail.FullName).Contains(password)))
        ' Contact 9 has an ExternalUser row and must change password; contact 8 has none.
        Assert.True(Run(Function(c) c.IsForceChangePasswordContact(9) And Not c.IsForceChangePasswordContact(8)))
    End Sub

    <Fact>
    Public Sub EnterpriseAndSettings()
        DataHelper.Execute("INSERT INTO Language (languageId, languageName, CultureInfo) VALUES (2, 'pt', 'pt-PT'); INSERT INTO EnterpriseSetting (ClientId, DefaultLanguageId) VALUES (1, 2);
            INSERT INTO UserSettings (UserId, ChecklistId) VALUES (1, 7); INSERT INTO ConfigurationParameters (ClientId, ProductId, IsPhotoRequired) VALUES (1, 0, 0), (1, 3, 1), (1, 4, 1)")
        ' The names "Default client" and "Default vertical" are not inserted in this test, while
        ' the culture comes from the seeded default language 2.
        Assert.Equal("Default client Default vertical pt-PT Default client", Run(Function(c) c.GetEnterprise(1).Single().Name & " " & c.GetVertical(1).Single().Name & " " & c.GetCurrentCulture(1) & " " & c.GetEnterpriseInfo(1).ClientName))
        With Run(Function(c) c.GetEnterpriseSettings(1, 2, 1, 1, 0))
            Assert.Equal("pt-PT Default client 7", .CultureInfo & " " & .Enterprise.ClientName & " " & .UserSettings.Single().ChecklistId)
        End With
        ' Two of the three ConfigurationParameters rows are expected for client 1. Product 3 has
        ' IsPhotoRequired 1, while product 5 has no row of its own and reports False.
        Assert.Equal("7 2 True False", Run(Function(c) c.GetUsersDefaultProductChecklist(1).Single().ChecklistId & " " & c.GetConfigurationParameterList(1, 1).Count & " " &
            c.GetConfigurationParameters(1, 1, 3, 7).IsPhotoRequired & " " & c.GetConfigurationParameters(1, 1, 5, 7).IsPhotoRequired))
    End Sub

    <Fact>
    Public Sub Scheduling()
        DataHelper.Execute("INSERT INTO Schedule (establishmentId, parentScheduleId, scheduleCode) VALUES (1, 1, 'S2'), (1, 1, 'S3')")
        ' A code of "0" applies no code filter, so all three schedules match, and "S2" matches
        ' one. The checklist 7 and date filter returns only S1.
        Assert.Equal("3 1 S1", Run(Function(c) c.GetAgendamentorFilterList(1, 1, "0", 0, "0", 0, False).Count & " " & c.GetAgendamentorFilterList(1, 1, "S2", 0, "0", 0, False).Count & " " &
            c.GetAgendamentorFilterList(0, 0, "0", 7, "2026-05-04", 1, True).Single().scheduleCode))
        ' Booleans join as True/False text. Holding clones "2,3" works but "1" does not, and the
        ' second RemoveReInspection finds nothing left to remove.
        Assert.Equal("True False True False", Run(Function(c) String.Join(" ", c.UpdateHoldCloneInspection(1, "2,3", 1), c.UpdateHoldCloneInspection(1, "1", 1), c.RemoveReInspection(1, {1, 2}.ToList()), c.RemoveReInspection(1, {1, 2}.ToList()))))
        Dim quick = {1, 9}.Select(Function(objectId) New QuickProcess With {.dbProjectId = 1, .dbEstablishmentID = objectId}).ToList()
        ' Object 9 does not exist, so the batch reports False. Still, the one schedule created for
        ' object 1 is returned as id 4, following schedules 1 to 3.
        Assert.False(Run(Function(c) c.CreateQuickSchedule(quick, message, scheduleIds)))
        Assert.Equal("4", scheduleIds.Single())
    End Sub

    <Fact>
    Public Sub ProductsAndChecklists()
        DataHelper.Execute("INSERT INTO Checklist (checklistId, checklistName, PIServiceTypeId) VALUES (8, 'Stairs', 4); INSERT INTO PIResultDescription (ProductId, Description) VALUES (3, 'Pass'), (4, 'Fail');
            INSERT INTO ChecklistManagement (ProductId, ChecklistId, BrandId) VALUES (3, 7, 0), (3, 8, 2)")
        ' Product 3 yields Lift, and product 4 yields Stairs through checklist 8's
        ' PIServiceTypeId. Product 0 is expected to yield Lift as product 3 does.
        Assert.Equal({"Lift", "Stairs", "Lift"}, {3, 4, 0}.Select(Function(productId) Run(Function(c) c.GetChecklistByProductId(1, productId)).Single().checklistName))
        Assert.Equal("Lifts Lifts Pass", Run(Function(c) c.GetProductDetails(1, 3).Description & " " & c.GetPIServcieType(3).Single().Description & " " & c.GetAllResultDescriptionbyUserId(1).Single().Description))
        ' Product 3 with brand 2 picks the brand rule, checklist 8, while brand 5 falls back to
        ' the brand-0 rule, checklist 7. Product 9 has no rule and yields 0.
        Assert.Equal({8, 7, 0}, {(3, 2), (3, 5), (9, 2)}.Select(Function(rule) Run(Function(c) c.GetChecklistIdFromChecklistManagement(rule.Item1, rule.Item2, 1, 1, ""))))
    End Sub

    <Fact>
    Public Sub CriticalCombinationsAndCutoff()
        DataHelper.Execute("INSERT INTO PassCutoffConfiguration (ClientId, Description) VALUES (1, 'Doors');
            INSERT INTO PassCutoffConfigurationDetails (PassCutoffConfigurationId, Description) VALUES (1, 'Door A'), (1, 'Door B'); INSERT INTO CorrectiveActions (Description) VALUES ('Fix'), ('Replace');
            INSERT INTO RiskFactor (Code) VALUES (1); INSERT INTO RiskScale (RiskFactorId, ScaleId, ScaleValue) VALUES (1, 2, 'High')")
        Dim combinations = {1, 2}.Select(Function(actionId) New BLCED_CriticalCombination With {.PassCutoffConfigurationId = 1, .CorrectiveActionId = actionId}).ToList()
        ' Two combinations are saved for execution 5 and detail 13, and their corrective actions
        ' are listed back as Fix then Replace.
        Assert.Equal("True 2 Fix Replace", Run(Function(c) c.SaveCheckListExecutionDetailsCriticalCombination(1, 5, 13, combinations) & " " & c.GetAllCheckListExecutionDetailsCriticalCombination(1, 5, 13).Count & " " &
            String.Join(" ", c.GetCriticalCombinationRecomandations(1, 5).Select(Function(advice) advice.CorrectiveActionDescription))))
        ' Each delete succeeds once and fails on repeat. The row delete removes one combination,
        ' the full delete removes the rest, and the final count is 0.
        Assert.Equal("True False True False 0", Run(Function(c) String.Join(" ", c.DeleteCheckListExecutionDetailsCriticalCombinationByRow(1, 5, 13, 1, 0, 2), c.DeleteCheckListExecutionDetailsCriticalCombinationByRow(1, 5, 13, 1, 0, 2),
            c.DeleteCheckListExecutionDetailsCriticalCombination(1, 5, 13), c.DeleteCheckListExecutionDetailsCriticalCombination(1, 5, 13), c.GetAllCheckListExecutionDetailsCriticalCombination(1, 5, 13).Count)))
        Assert.Equal("High High", Run(Function(c) c.GetAllRiskFactorScale().Single().ScaleValue & " " & c.GetRiskFactorForRelavantScale(2).Single().ScaleValue))
        ' count is read right after each call. 'oor' matches Doors, with a total of 1, and the
        ' details call with 2 and 1 returns Door B while count reports both 'Door' matches.
        Assert.Equal("Doors1 Door B2", Run(Function(c) c.GetPagingPassCutoffConfiguration(1, 1, 5, count, "oor").Single().Description & count & " " & c.GetAllPagingPassCutoffConfigurationDetails(1, 2, 1, count, "Door").Single().Description & count))
    End Sub

    <Fact>
    Public Sub SignaturesAndRecommendations()
        Dim signatures = {"Inspector", "Client"}.Select(Function(kind) New BLCED_Signatures With {.dbID_PI_ChecklistExecution = 5, .dbImageType = kind}).ToList()
        ' The second save holds only the Inspector signature, yet execution 5 still lists 2;
        ' execution 6 has none.
        Assert.Equal("True 2 0", Run(Function(c) (c.SaveAllChecklistExecutionSignatures(1, signatures) And c.SaveAllChecklistExecutionSignatures(1, signatures.Take(1).ToList())) & " " &
            c.GetAllChecklistExecutionSignatures(1, 5, 0).Count & " " & c.GetAllChecklistExecutionSignatures(1, 6, 0).Count))
        DataHelper.Execute("INSERT INTO CorrectiveActions (Description) VALUES ('Fix'); INSERT INTO ExecutionRecommendation (dbID_PI_ChecklistExecution, dbID_PI_tblCorrectiveActions) VALUES (5, 1)")
        ' The recommendation deletes once, then reports False, leaving none for execution 5.
        Assert.Equal("Fix True False 0", Run(Function(c) c.GetExecutionRecommendation(5).Single().Description & " " & c.DeleteExecutionRecommendation(1) & " " & c.DeleteExecutionRecommendation(1) & " " & c.GetExecutionRecommendation(5).Count))
    End Sub

    <Fact>
    Public Sub DocumentsAndUpload()
        DataHelper.Execute("INSERT INTO ProjectDocuments (ProjectId, DocumentName, ObjectId) VALUES (1, 'Plan', 0), (2, 'Other', 0), (2, 'Sheet', 1)")
        Assert.Equal("1 0", Run(Function(c) c.GetProjectDocument(1, 1).Count & " " & c.GetProjectDocument(1, 9).Count))
        ' Schedule 1 is expected to list Plan and Sheet but not Other, the object-0 document of
        ' project 2.
        Assert.Equal({"Plan", "Sheet"}, Run(Function(c) c.GetAllProjectDocumentsByScheduleID(1, 1)).Select(Function(document) document.DocumentName))
        Run(Function(c) c.UploadIpadDBFile(Convert.ToBase64String({1, 2, 3}), "pad.db"))
        ' The Base64 text decodes to three bytes, which must be written to Files/IPad under the
        ' data directory.
        Assert.Equal(3, File.ReadAllBytes(Path.Combine(harness.DataDirectory, "Files", "IPad", "pad.db")).Length)
    End Sub
End Class
