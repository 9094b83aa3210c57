''' <summary>
''' Covers payment terms, tax rates, languages and tags, support-portal users, task statuses, score
''' and KPI settings, scheduling, inspection locations, response changes, user settings and backup
''' history. Every test calls Run, which first executes any seed SQL through DataHelper and then
''' runs one lambda of assertions against IPropertyInspector inside harness.Call. Most tests pack a
''' whole call sequence into one Assert.Equal array. VB evaluates its elements left to right, so
''' later entries see earlier inserts and deletes.
''' </summary>
Public Class PropertyInspectorSettingsTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' Written back by the service: n and c hold paging totals and k the backup message key.
    ''' </summary>
    Private n As Integer, c As Long, k As String
    Const Saved = "RecordSavedSuccessfully", Exists = "RecordAlreadyExists"

    ''' <summary>
    ''' Seed SQL runs only when a non-empty string is given, and always before the lambda runs.
    ''' </summary>
    Sub Run(sql As String, test As Action(Of IPropertyInspector))
        If sql > "" Then PI.Data.DataHelper.Execute(sql)
        harness.Call(Of IPropertyInspector, Object)(Function(s) test.DynamicInvoke(s))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact> Sub PaymentTerms()
        ' Both terms save, and a one-row page still reports n = 2. Checking 'A' against ID 2 finds
        ' 1 clash, and giving term 2 code 'A' returns RecordAlreadyExists.
        Run("", Sub(s) Assert.Equal({Saved, Saved, 1, 2, "A", 1, Exists, "RecordDeletedSuccessfully"}, {s.InsertPaymentTerm(New BLPaymentTerm With {.PICode = "A", .Description = ""}), s.InsertPaymentTerm(New BLPaymentTerm With {.Description = ""}), s.GetPagingPaymentTerm(1, 1, n, "", Nothing).Count, n,
            s.GetPaymentTerm(1).PICode, s.CheckDuplicationForPaymentTerm("A", "", "", 2), s.UpdatePaymentTerm(New BLPaymentTerm With {.PaymentTermId = 2, .PICode = "A"}), s.DeletePaymentTerm(1)}))
    End Sub

    <Fact> Sub TaxRates()
        Dim t As New BLTaxRate With {.ERPCode = "E"}
        Run("", Sub(s) Assert.Equal({Saved, Exists}, {s.InsertTaxrate(t), s.InsertTaxrate(t)}))
    End Sub

    <Fact> Sub LanguagesAndTags()
        ' The seeded tag 'x' makes the duplicate check return 1, and the new language reads back
        ' as ID 2.
        Run("INSERT INTO Tag VALUES (1, 'x')", Sub(s) Assert.Equal({Saved, "p", 1}, {s.InsertLanguage(New BLLanguage With {.LanguageName = "", .CultureInfo = "p"}), s.GetLanguage(2).CultureInfo, s.CheckDuplicationForTag("x", 0)}))
    End Sub

    <Fact> Sub SupportPortal()
        Run("", Sub(s) Assert.Equal({1L, 0L, 1L, True}, {s.ValidateSupportPortalUsers("admin", "admin"), s.ValidateSupportPortalUsers("admin", ""), s.SaveEnvironment(New EnvironmentDetails), s.DeleteEnvironment(1)}))
    End Sub

    <Fact> Sub Statuses()
        ' Saving the unknown ID 9 returns 0 rather than an ID.
        Run("", Sub(s) Assert.Equal({1L, 0L, "O", 1, True}, {s.SaveTaskStatus(New TM_TaskStatus With {.Description = "O"}), s.SaveTaskStatus(New TM_TaskStatus With {.ID = 9}), s.GetTaskStatusbyID(1).Description, s.GetAllTaskStatusPaging(0, 0, "", "", 0, 9, Nothing, c).Count, s.DeleteTaskStatus(1)}))
    End Sub

    <Fact> Sub ScoresAndKPIs()
        Run("", Sub(s) Assert.Equal({0L, 1, True}, {s.SaveGYRConfiguration(New PI_GYRScoreConfiguration With {.MinScore = 5}), s.SaveChecklistKPI(New ChecklistKPI), s.DeleteChecklistKPI(1)}))
    End Sub

    ''' <summary>
    ''' One schedule for client 1 and inspector 1. The trailing semicolon lets tests append more
    ''' SQL.
    ''' </summary>
    Const Inspection = "INSERT INTO Schedule (clientId, inspectorId) VALUES (1, 1);"

    <Fact> Sub Scheduling()
        ' The first re-inspection returns a schedule whose parent is 1, and ID 2's technician is
        ' 'admin'. The call with 9 as second argument returns Nothing.
        Run(Inspection, Sub(s) Assert.Equal({1, 1L, Nothing, False, "admin"}, {s.GetUnscheduledInspectionList(1).Count, s.ReInspection(1, 1, Today, Today, 1, 1, "").parentScheduleId, s.ReInspection(1, 9, Today, Today, 1, 1, ""), s.UpdateSchduleTiming(1, 1, Now, Today, 1), s.GetQuickInspectionInfo(2).Technician}))
    End Sub

    <Fact> Sub InspectionsLocation()
        ' The latitude comes from the execution detail row, and n receives 1.
        Run(Inspection & "UPDATE Schedule SET verticalId = 1, establishmentId = 1; INSERT INTO Establishment (establishmentName, Lattitude) VALUES ('Shop', 1); INSERT INTO ChecklistExecution (ID_CH_tblAgendamentor) VALUES (1); INSERT INTO ChecklistExecutionDetails (ID_PI_ChecklistExecution, Lattitude, Longitude) VALUES (1, '40.2', '8.1')",
            Sub(s) Assert.Equal({"40.2", 1}, {s.GetInspectionsLocationData(1, 1, 1, 0, "", "", Nothing, "", "", 1, 9, n).Tables(0).Rows(0)("Lattitude"), n}))
    End Sub

    <Fact> Sub ResultsAndCertificates()
        ' Response 1 is negative. The first call changes it and returns 1, and the repeat returns
        ' 0.
        Run(Inspection & "UPDATE Schedule SET status = 'Completed', scheduleDate = date(); INSERT INTO CheckListConfig (ID, ParentId, IsPositive) VALUES (1, 0, 0), (2, 0, 1); INSERT INTO ChecklistExecutionDetails (ID_PI_ChecklistConfiguration) VALUES (1)",
            Sub(s) Assert.Equal({1L, 0L, 1}, {s.ChangeResponseToPositive(1, 1, 1, 1, 1), s.ChangeResponseToPositive(1, 1, 1, 1, 1), s.GetCertificateGenerationList(0, 1, 9, n, "", Today, Today, "", "", False, False, "", 0, "", "", Nothing, Nothing, Nothing, 0, "", 0).Count}))
    End Sub

    <Fact> Sub UserSettings()
        Dim u As New UserSettingsDetails With {.UserId = 1}
        ' Both saves return 1, and 'A@b' finds the user stored as 'a@b'.
        Run("UPDATE Users SET Email = 'a@b'", Sub(s) Assert.Equal({1L, 1L, 1}, {s.SaveUserSettings(u), s.SaveUserSettings(u), s.GetUserID("A@b")}))
    End Sub

    <Fact> Sub Backups()
        Dim b As New BLBackupHistory With {.FileName = "a"}
        ' The first save returns 1 and a second with the same object 0. The first delete succeeds
        ' and the second returns False.
        Run("", Sub(s) Assert.Equal({1L, 0L, True, False}, {s.BackupHistorySaveOrUpdate(b, k), s.BackupHistorySaveOrUpdate(b, k), s.DeleteBackupHistory(1, 1), s.DeleteBackupHistory(1, 1)}))
    End Sub
End Class
