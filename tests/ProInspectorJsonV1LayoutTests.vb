Imports PI.Data
Imports PI.Entity

''' <summary>
''' Each test logs in, seeds BPM definition 1 with a Survey activity and an Audit activity, and
''' creates a project from it, whose ID is kept in projectId.
''' </summary>
Public Class ProInspectorJsonV1LayoutTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    Private ReadOnly projectId As Integer
    ''' <summary>
    ''' A four-byte base64 payload; the profile test checks that the stored image file is 4 bytes
    ''' long.
    ''' </summary>
    Private ReadOnly image As String = Convert.ToBase64String({137, 80, 78, 71})
    Private count As Long
    ''' <summary>
    ''' Shared ByRef message; several assertions concatenate it, so when it is read relative to the
    ''' calls decides which call's value appears.
    ''' </summary>
    Private message As String = ""

    ''' Project projectId: inspection 1, activities 1 (Survey) and 2 (Audit).
    Public Sub New()
        harness.Login()
        ' Activity order matters: Survey (IsAudit 0) comes first and Audit (IsAudit 1) second, and
        ' the tests name activities 1 and 2 in that order.
        DataHelper.Execute("INSERT INTO BPMDefinition (ID, ClientId) VALUES (1, 1); INSERT INTO BPMDefinitionActivity (BPMDefinitionId, ActivityName, ChecklistId, IsAudit) VALUES (1, 'Survey', 7, 0), (1, 'Audit', 7, 1)")
        ' The project's activities created from the definition become BPMActivity rows 1 and 2,
        ' which the later tests address by ID.
        projectId = Run(Function(c) c.SaveInspections(New BPMScheduleDetails With {.ClientId = 1, .ID_PI_BPMDefinition = 1, .ChecklistId = 7, .InspectorId = 1}))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    Private Function Run(Of T)(operation As Func(Of IProInspectorJsonV1, T)) As T
        Return harness.Call(operation)
    End Function

    <Fact>
    Public Sub ProjectAcceptanceAuditAndCancel()
        ' The calls run in order inside one lambda: acceptance with first argument 1 succeeds,
        ' with 2 it fails and sets message, and the audit returns 1.
        Assert.Equal("TrueFalse1", Run(Function(c) c.SendForScheduleAcceptance(1, 1, 1, 1, projectId, 1, "", #2/1/2026#, message) & c.SendForScheduleAcceptance(2, 1, 1, 1, projectId, 1, "", Nothing, message) &
            c.ScheduleApprovalAudit(projectId, 1, "Fine", "Approved", 1)))
        Dim audit = Run(Function(c) c.GetAuditScheduleDetails(projectId))
        ' message still holds "RecordNotFound" from the failed acceptance; the audit keeps the
        ' status, observation and date given above.
        Assert.Equal("RecordNotFoundApprovedFine" & #2/1/2026#, message & audit.status & audit.Observation & audit.scheduleDate)
        DataHelper.Execute("UPDATE BPMActivity SET Disagree = 1 WHERE ID = 1")
        ' The flagged activity is reported as disagreeing until the project is cancelled, then as
        ' not disagreeing; first argument 2 finds no cancellation rows.
        Assert.Equal("TrueTrueFalseMoved0", Run(Function(c) c.IsDisagreeInspection(1, 1) & c.SaveCancelProject(1, 1, 1, 1, projectId, "Moved") & c.IsDisagreeInspection(1, 1) &
            c.GetCancelInspectionDetails(1, 1, 1, 1, projectId).Single().Reason & c.GetCancelInspectionDetails(2, 1, 1, 1, projectId).Count))
        ' Project 99 does not exist, so cancelling it fails.
        Assert.False(Run(Function(c) c.SaveCancelProject(1, 1, 1, 1, 99, "Moved")))
        harness.Token = Nothing
        Assert.Equal("Authentication Failed", Assert.ThrowsAny(Of FaultException)(Sub() Run(Function(c) c.SaveCancelProject(1, 1, 1, 1, projectId, ""))).Message)
    End Sub

    <Fact>
    Public Sub SelfRegistration()
        Dim password = "", link = Guid.NewGuid().ToString(), mail = "ana@x.pt"
        Assert.Equal(0, Run(Function(c) c.CheckRegistrationMailExists(mail, message)))
        Dim id = Run(Function(c) c.SaveRegistrationUsers(0, "Ana", "Acme", mail, "910", "pw", message))
        ' A second registration with the same mail returns 0, and the existence check then reports
        ' 1.
        Assert.Equal({0L, 1L}, Run(Function(c) {c.SaveRegistrationUsers(0, "Eva", "", mail, "", "", message), c.CheckRegistrationMailExists(mail, message)}))
        ' The verification mail carries the GUID built from link, and the stored password comes
        ' back through the ByRef parameter.
        Assert.True(Run(Function(c) c.ResendMailVerification(id, "Ana", "Acme", mail, "910", New Guid(link), password)))
        Assert.True(Directory.GetFiles("/tmp/teltatra-test-mail").Any(Function(eml) File.ReadAllText(eml).Contains(link)))
        ' message is read before the calls, giving "RecordAlreadyExists"; then password "pw", full
        ' name "Ana", verified 0, and the new message "MailNotVerified".
        Assert.Equal("RecordAlreadyExistspwAna0MailNotVerified", message & password & Run(Function(c) c.GetUserRegistrationDetails(mail, link).FullName & c.CheckRegistrationMailVerified(mail, message)) & message)
        ' The known link activates the account and returns its ID, an unknown link returns 0, and
        ' the mail then counts as verified.
        Assert.Equal({id, 0L, 1L}, Run(Function(c) {c.AccountActivation(link), c.AccountActivation("unknown"), c.CheckRegistrationMailVerified(mail, message)}))
        ' And does not short-circuit, so both registrations run: the first returns a new ID and
        ' the duplicate returns 0.
        Assert.True(Run(Function(c) c.UserRegistration("Rui", "", "rui@x.pt", 1) > 0 And c.UserRegistration("Rui", "", "rui@x.pt", 1) = 0))
    End Sub

    <Fact>
    Public Sub UserProfile()
        ' The saved name, the company name read back, and the stored image file's byte count
        ' combine into "Admin One", "Acme" and "4".
        Assert.Equal("Admin OneAcme4", Run(Function(c) c.SaveUserProfile(1, "Admin One", "Acme", image, 1).UserName & c.GetUserProfile(1).CompanyName & File.ReadAllBytes(New Uri(c.GetUserProfile(1).UserImage).LocalPath).Length))
        Assert.ThrowsAny(Of FaultException)(Sub() Run(Function(c) c.GetUserProfile(99)))
        harness.Token = Nothing
        Assert.Equal("Authentication Failed", Assert.ThrowsAny(Of FaultException)(Sub() Run(Function(c) c.GetUserProfile(1))).Message)
    End Sub

    <Fact>
    Public Sub EntityUsers()
        DataHelper.Execute("INSERT INTO Users (UserId, UserName, Password, EmployeeName) VALUES (7, 'eva', 'x', 'Eva')")
        ' The second product insert returns 0 and the second user update returns False; searching
        ' "ev" finds Eva, and "admin" finds no one.
        Assert.Equal("10TrueFalseEva0", Run(Function(c) c.InsertEntityProduct(1, 5, 3) & c.InsertEntityProduct(1, 5, 3) & c.UpdateEntityUserDetails(3, 7, 1) & c.UpdateEntityUserDetails(3, 7, 1) &
            c.GetEntityUserDetails(3, "ev").Single().EmployeeName & c.GetEntityUserDetails(3, "admin").Count))
    End Sub

    <Fact>
    Public Sub LayoutActivities()
        ' Becomes BPMActivity 3, a copy of Survey pointing back to execution 1.
        DataHelper.Execute("INSERT INTO BPMActivity (ProjectId, ScheduleId, ActivityName, ChecklistId, ParentExecutionId) VALUES (?, 1, 'Survey copy', 7, 1)", projectId)
        ' Moving activity 3 to position 2 succeeds, the position 99 attempt fails, and the
        ' expected order is " Survey copy Audit Survey"; the clone listing has 2 activities.
        Assert.Equal("TrueFalse Survey copy Audit Survey 2Survey", Run(Function(c) c.UpdateBPMActivityExecutionSortOrder(1, 1, 3, 2, 1) & c.UpdateBPMActivityExecutionSortOrder(1, 1, 3, 99, 1) &
            String.Concat(c.GetLayoutActivityUserDetails(1, 0, 7, projectId).Activities.Select(Function(activity) " " & activity.ActivityName)) & " " & c.GetLayoutCloneActivityUserDetails(1, 0, 7, projectId, 0, 1).Activities.Count &
            c.GetInspectionLayoutActivityDetails(1, 1, 1, projectId, 0, 7, "Survey", 1, 2, "", count).Activities.Single().ActivityName))
        ' count is read before Run and so holds the 2 left by the layout details call; clone 3 can
        ' be deleted but original activity 1 cannot.
        Assert.Equal("2TrueFalse", count & Run(Function(c) c.DeleteCloneActivity(3) & c.DeleteCloneActivity(1)))
    End Sub

    <Fact>
    Public Sub LayoutImages()
        ' Both image kinds upload for activity 1; activity 99 is rejected.
        Assert.Equal("TrueTrueFalse", Run(Function(c) c.UploadBPMActvityLayoutImage(1, 1, image) & c.UploadBPMActvityOutputLayoutImage(1, 1, image) & c.UploadBPMActvityLayoutImage(1, 99, image)))
        Dim files = Run(Function(c) c.GetAttachmentforBookmark(projectId, "Survey"))
        ' One attachment per uploaded image, typed Layout and OutputLayout, and both files exist
        ' on disk.
        Assert.Equal({"LayoutTrue", "OutputLayoutTrue"}, files.Select(Function(attachment) attachment.FileType & File.Exists(attachment.FilePath)))
        Assert.True(Run(Function(c) c.DeleteLayout(1, 1)))
        ' DeleteLayout removes only the Layout file, and the output-layout file stays.
        Assert.Equal({False, True}, files.Select(Function(attachment) File.Exists(attachment.FilePath)))
    End Sub

    <Fact>
    Public Sub BillOfMaterials()
        Dim item As New ChecklistExecutionDetailsBOM With {.ScheduleId = 1, .BPMExecutionId = 1, .ItemCode = "P1", .Quantity = 2}
        ' And evaluates both sides, so the listing runs after the insert and must show item P1.
        Assert.True(Run(Function(c) c.InsertChecklistExecutionDetailsBOM(1, {item}.ToList()) And c.GetBPMActivitiesExecutionBOM(1, 9, 1, count).Contains("""P1""")))
        Dim sheet = Run(Function(c) c.DownloadBOMFile(projectId, 1))
        ' Importing the downloaded sheet succeeds; the missing file fails and sets message
        ' "FileNotFound".
        Assert.Equal("TrueFalse", Run(Function(c) c.ImportActivityExecutionBOM(1, 2, sheet, "bom.xlsx", message) & c.ImportActivityExecutionBOM(1, 2, "none.xlsx", "", message)))
        Dim rows = Run(Function(c) c.GetChecklistExecutionDetailsBOM(1, 0, 9, 1, count))
        ' The import adds a second P1 row, so the codes read "P1P1", the last quantity is 2 and
        ' count is 2.
        Assert.Equal("FileNotFoundP1P122", message & String.Concat(rows.Select(Function(row) row.ItemCode)) & rows.Last().Quantity & count)
        ' The BOM row is deleted once only; after the file update and the activity-2 BOM delete,
        ' no rows are listed.
        Assert.Equal("TrueFalseTrueTrue0", Run(Function(c) c.DeleteChecklistExecutionDetailsBOM(1) & c.DeleteChecklistExecutionDetailsBOM(1) & c.UpdateBPMActivityExecutionBOMFile(1, 1, "a.xlsx") & c.DeleteBPMActivitiesExecutionBOM(2) &
            c.GetChecklistExecutionDetailsBOM(1, 0, 9, 1, count).Count))
    End Sub

    <Fact>
    Public Sub ProjectPublishing()
        ' Publishing project 99 fails; the comment log holds the status and comment given, and the
        ' notification reports "RecordNotFound" before any user has an email.
        Assert.Equal("TrueFalsePublishedFinalRecordNotFound", Run(Function(c) c.UpdateProjectPublishStatus(1, projectId, "Published", "Final") & c.UpdateProjectPublishStatus(1, 99, "Published", "") &
            String.Concat(c.GetProjectPublishComments(projectId).Select(Function(log) log.Status & log.Comments)) & c.SendEmailNotifyProjectCreate(projectId, 1)))
        ' Giving user 1 an email and assigning every activity to user 1 lets the project-creation
        ' mail go out.
        DataHelper.Execute("UPDATE Users SET Email = 'admin@x.pt' WHERE UserId = 1; UPDATE BPMActivity SET UserId = 1")
        Assert.Equal("MailSent", Run(Function(c) c.SendEmailNotifyProjectCreate(projectId, 1)))
    End Sub

    <Fact>
    Public Sub NifAddressLookup()
        ' A nine-digit NIF returns an address whose town is Lisboa; the short NIF "1" returns
        ' Nothing and sets the message checked below.
        Assert.Equal("LisboaTrue", Run(Function(c) c.GetObjectAddressNIFService(1, 1, 1, 1, "PT", "501234567", 4, 0, message).Town & (c.GetObjectAddressNIFService(1, 1, 1, 1, "PT", "1", 4, 0, message) Is Nothing)))
        Assert.Equal("RecordNotFound", message)
    End Sub
End Class
