Imports PI.Entity

''' <summary>
''' Each test seeds data, calls a chain of service methods, and compares typed results in call
''' order. Later calls depend on rows and out values left by earlier ones.
''' </summary>
Public Class PropertyInspector18Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    Private count As Integer, total As Long, key As String
    ''' <summary>
    ''' These are the message strings that the insert, edit and delete methods return and the
    ''' expected arrays reuse.
    ''' </summary>
    Const Saved = "RecordSavedSuccessfully", Exists = "RecordAlreadyExists", Deleted = "RecordDeletedSuccessfully"

    Private Sub Check(sql As String, expected As Object(), test As Func(Of IPropertyInspector, Object()))
        ' Seeding runs only for non-empty SQL, because any non-empty string compares greater than
        ' "".
        If sql > "" Then PI.Data.DataHelper.Execute(sql)
        Assert.Equal(expected, harness.Call(test))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact> Sub FavouriteFiltersAndDashboard()
        Dim first = #3/1/2024#, last = #3/31/2024#
        ' The seed adds one schedule with result A, three questions with a critical combination on
        ' Q1, and an execution lasting ninety minutes. It also adds three answers, two with a
        ' non-conformity text and one with an empty one.
        Check("INSERT INTO Schedule (clientId, establishmentId, InspectionResult) VALUES (1, 1, 'A');" &
            "INSERT INTO CheckListConfig (Description) VALUES ('Q1'), ('Q2'), ('Q3'); INSERT INTO CriticalCombinationsDetails (ChecklistConfigId) VALUES (1); INSERT INTO ChecklistExecution (ID_CH_tblAgendamentor, StartDate, EndDate) VALUES (1, '2024-03-01 10:00', '2024-03-01 11:30');" &
            "INSERT INTO ChecklistExecutionDetails (ID_PI_ChecklistExecution, ID_PI_ChecklistConfiguration, NonConfirmation) VALUES (1, 1, 'X'), (1, 2, 'Y'), (1, 3, '')", {True, "L", "Open", 1L, 3L, 2L, 2D, "Q1", "Q2", "01:30:00", "2024-03", 1, True, False}, Function(c)
            ' The tuple results are taken before the array is built. Item1 holds only Q1, the
            ' question with a critical combination row, and Item2 holds only Q2.
            Dim top = c.GetTop5NegativeResponseDetails(0, 1, 0, 0, first, last), analysis = c.GetQuantitativeAnalysisData(0, 1, 0, 0, first, last, 2)
            ' There are three responses in total and two negative ones, so the empty
            ' non-conformity is not counted. The duration average is the ninety minutes between
            ' start and end, and the period is year and month. The filter deletes once (True) and
            ' then returns False.
            Return {c.SaveFilters(1, 1, "L", New ListsFilter With {.UserId = 1}, {New ListsFilterDetails With {.Value = "Open"}}.ToList()), c.GetMyfavoriteFilter(1, 1, 1, "").Single().Name, c.GetMyfavoriteConditions(1).Single().Value, c.ExecutedInspectionCount(0, 1, 0, 1, first, last),
            c.GetTotalExecutedResponseCount(0, 1, 0, 0, first, last), c.GetTotalExecutedNegativeResponseCount(0, 1, 0, 0, first, last), c.GetNonConfirmityAverage(0, 1, 0, 0, first, last).Item1, top.Item1.Single().Description,
            top.Item2.Single().Description, c.GetAverageInspectionDuration(0, 1, 0, 0, first, last)("Average"), analysis.Item1.Single().Period, c.InspectionverificationSummary(0, 1, 0, 0, first, last)("A"), c.DeleteUserFavFilter(1), c.DeleteUserFavFilter(1)}
        End Function)
    End Sub

    <Fact> Sub FileImportMapping()
        Dim store As New Store With {.StoreName = "L", .ImportName = "LX"}
        ' Mapping "1, 2" to KPI 5 saves, and mapping "1" again already exists. After the column
        ' edit, the first column reads Total and the last has order 2. Inserting the same store
        ' twice in one list saves once, so GetStoreTableData counts 1.
        Check("INSERT INTO FileType VALUES (1, 'Sales', 'A;B'), (2, 'S', ''); INSERT INTO FileProcessing (KpiId, TypeOfProcess) VALUES (5, 'Import'); INSERT INTO ReportColumn (KpiId, LanguageId, ColumnOrder) VALUES (5, 1, 1), (5, 1, 2)",
            {Saved, Exists, Saved, "R", 2, "A;B", 1, 5, Deleted, Saved, "Total", 2, Saved, 1, Saved, "L", Deleted}, Function(c) {c.KPIMapping("1, 2", "5"), c.KPIMapping("1", "5"), c.EditKPIMappingTable("1", "R"), c.GetKPIMappingTable().Last().KpiName, c.GetFileTypesBasedOnKPI(5).Count,
            c.GetFileHeaders(5, "Sales"), c.GetFileProcessedDetails("", 5, "Import"), c.GetFileProcessing().Single().KpiId, c.DeleteKPIMappingTable("2"), c.EditReportColumn("2", "Total", "1", True, False, False, "5", "2", 1), c.GetReportColumn(5, 1).First().DisplayColumnName, c.GetReportColumn(5, 1).Last().ColumnOrder,
            c.InsertStoreSynonym({store, store}.ToList(), 1), c.GetStoreTableData("1").Count, c.EditStoreMappingTable("1", "M"), c.GetData("M"), c.DeleteStoreTable("1")})
    End Sub

    <Fact> Sub InspectionExecutionState()
        ' Schedule 2 is a child of schedule 1, and execution 7 belongs to schedule 1. Question Q
        ' has the default answer Yes.
        Check("INSERT INTO Schedule (clientId, checklistId, parentScheduleId, Observation, InspectionResult) VALUES (1, 1, NULL, 'ok', 'A'), (1, 1, 1, NULL, NULL); INSERT INTO CheckListConfig (ID_PI_Checklist, ParentId, Description, IsDefault) VALUES (1, 0, 'Q', 0), (1, 1, 'Yes', 1);" &
            "INSERT INTO ChecklistExecution (ID, ID_CH_tblAgendamentor, EndDate) VALUES (7, 1, '2024-03-01')", {"Q", "0", 7L, "Scheduled", True, False, True, True, "0", False, "4"}, Function(c) {
            c.GetDefaultAnswerList(1, 0, 9, Nothing, key, total).Single().ParentName, key, c.GetChecklistExecutionIdbyScheduleId(1), c.UpdateUnScheduledStatus(1, 2, 5).status,
            c.UnlockInspectionByScheduleID(1), c.CheckChangeInObservationDateOrStatus(1, "ok", #3/1/2024#, 1, "A"), c.CheckChangeInObservationDateOrStatus(1, "changed", #3/1/2024#, 1, "A"), c.UpdateCloneInspectionStatus(2, key), key, c.UpdateCloneInspectionStatus(1, key), key})
    End Sub

    <Fact> Sub UserGroups()
        Dim group As New UserGroup With {.BusinessVerticalId = 1, .Description = "A"}
        ' A repeat save returns 0L, and total matches the one row found. After the delete, reading
        ' group 1 returns Nothing.
        Check("", {1L, 0L, "A", 1, 1L, True, Nothing}, Function(c) {c.SaveUsersGroup(group), c.SaveUsersGroup(group), c.GetUsersGroupbyID(1).Description,
            c.GetAllUsersGroupPaging(1, "a", 0, 9, Nothing, total).Count, total, c.DeleteUsersGroup(1), c.GetUsersGroupbyID(1)})
    End Sub

    <Fact> Sub CorrectiveActions()
        Dim group As New CorrectiveActionsGroup With {.GroupType = "Food", .Description = "H"}, action As New CorrectiveActions With {.CorrectiveActionsGroupId = 1, .Description = "C"}
        ' The action is saved under Food, and the same action under Fire returns 0L. Deleting the
        ' group fails while its action exists and succeeds once the action is deleted, so these
        ' calls must stay in this order.
        Check("", {1L, 1L, 0L, "H", 1L, 3L, "Food", False, True, True}, Function(c) {c.SaveCorrectiveActionGroup(group),
            c.SaveCorrectiveAction(action, "Food", 3), c.SaveCorrectiveAction(action, "Fire", 3), c.GetAllCorrectiveActionPaging(3, 0, "Food", "c", 0, 9, Nothing, total).Single().GroupDescription,
            total, c.GetCorrectiveAction(1).PIServiceTypesId, c.GetCorrectiveActionGroup(1).GroupType, c.DeleteCorrectiveActionGroup(1), c.DeleteCorrectiveAction(1), c.DeleteCorrectiveActionGroup(1)})
    End Sub

    <Fact> Sub LookupMasterAndValues()
        Dim value As New LookUpValues With {.LookupMasterId = 1, .Description = "R"}
        ' The master row is seeded directly. Values repeat the usual pattern: save 1L, repeat 0L,
        ' case-insensitive search, then delete.
        Check("INSERT INTO LookupMaster VALUES (1, 1, 'C')", {"C", 1L, 0L, "R", 1L, "R", True}, Function(c) {c.GetLookUpMaster(1).Single().Description, c.SaveLookupValues(value), c.SaveLookupValues(value),
            c.GetAllLookUpValuesPaging("r", 1, 0, 9, Nothing, total).Single().Description, total, c.GetLookUpValuesbyID(1).Description, c.DeletePILookUpValues(1)})
    End Sub

    <Fact> Sub Notifications()
        ' Notification 99 with an empty title returns 0L. A from-date of tomorrow finds nothing.
        ' One file is written under Notifications for the single stored notification.
        Check("", {1L, 0L, "V", 1L, 0, 1}, Function(c) {c.InsertNotification(1, "V", "T", 1, 1, 1), c.InsertNotification(99, "V", "", 1, 1, 1),
            c.GetAllNotificationPaging(1, 1, Nothing, Nothing, "t", "Unread", 0, 9, Nothing, total).Single().Title, total, c.GetAllNotificationPaging(1, 1, Today.AddDays(1), Nothing, "", "", 0, 9, Nothing, total).Count, Directory.GetFiles(harness.DataDirectory & "/Notifications").Length})
    End Sub

    <Fact> Sub ResponseTypes()
        Dim responseType As New ResponseType With {.Description = "Y"}
        Check("", {1, 0, 1, 1L, True, Nothing}, Function(c) {c.SaveResponseType(1, 1, responseType), c.SaveResponseType(1, 1, responseType), c.GetAllResponseTypePaging(1, 1, "y", 0, 9, Nothing, total).Count,
            total, c.DeleteResponseType(1), c.GetResponseType(1)})
    End Sub

    <Fact> Sub Password()
        ' Two calls with the same length give different strings, and length 0 gives an empty
        ' string.
        Check("", {12, True, ""}, Function(c) {c.GenerateEncryptedPassword(12).Length, c.GenerateEncryptedPassword(12) <> c.GenerateEncryptedPassword(12), c.GenerateEncryptedPassword(0)})
    End Sub

    <Fact> Sub Tags()
        Dim tag As New BLTag With {.Description = "K"}
        ' Inserting the same tag twice returns Saved and then Exists. After its delete, GetTag(1)
        ' is Nothing. Deleting the group and type leaves no tag groups.
        Check("", {Saved, Saved, Saved, Exists, 1, 1, Saved, "A", "T", Deleted, Nothing, Deleted, Deleted, 0}, Function(c) {
            c.InsertTagGroup(New BLTagGroup With {.Description = "Z"}), c.InsertTagType(New BLTagType With {.Description = "T"}), c.InsertTag(tag), c.InsertTag(tag),
            c.GetPagingTag(1, 9, count, "k", Nothing).Count, c.CheckDuplicationForTagGroup("Z", 0), c.UpdateTagGroup(New BLTagGroup With {.TagGroupId = 1, .Description = "A"}), c.GetTagGroup(1).Description, c.GetAllTagType().Single().Description,
            c.DeleteTag(1), c.GetTag(1), c.DeleteTagGroup(1), c.DeleteTagType(1), c.GetAllTagGroup().Count})
    End Sub
End Class
