' Tests the IProInspectorJson service against rows that the constructor inserts before each test.
' Every test runs all its assertions inside a single harness call through Run. The seed covers
' entities, schedules, contacts, notifications, documents, dropdowns, user groups, checklist
' details, external users, sync tables and integration access. Tests read these rows back, add new
' rows, and check paging totals through the shared count field. Dispose releases the harness after
' each test.
Imports Newtonsoft.Json.Linq
Imports PI.Data

Public Class ProInspectorJson10Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' ByRef output target shared by the paging calls: each call overwrites it, so an assertion
    ''' must read it right after the call that set it.
    ''' </summary>
    Private count As Long

    Public Sub New()
        harness.Login()
        ' The two schedules differ only in date, which lets the history and portal queries pick
        ' one by scheduleId. The dropdown rows are inserted B before A, so the ordered result
        ' checked later comes from the service, not from insertion order.
        DataHelper.Execute("INSERT INTO Entity (entityId, clientId, verticalId) VALUES (1,1,1); INSERT INTO Establishment (establishmentId, entityId, establishmentCode) VALUES (1,1,'OB'); " &
            "INSERT INTO Schedule (scheduleId, clientId, verticalId, establishmentId, inspectorId, scheduleDate) VALUES (1,1,1,1,1,'2026-05-01'),(2,1,1,1,1,'2026-06-01'); INSERT INTO Contacts (dbParentId, dbType) VALUES (1,'O'); " &
            "INSERT INTO Notifications (ClientId, VerticalId, UserId, CreatedDate) VALUES (1,1,1,'2026-01-02'); INSERT INTO Documents (ClientId, Description) VALUES (1,'A'),(2,'B'); INSERT INTO Setup (dbClientID_CH_TblClientBasic) VALUES (1); " &
            "INSERT INTO CascadingDropdown (CascadingMasterID, ParentID, Description) VALUES (3,1,'B'),(3,0,'A'); INSERT INTO UserGroupUsers (UserGroupId, UserId) VALUES (8,1); INSERT INTO UserSettingsDetails (UserId, ProductId) VALUES (1,6); " &
            "INSERT INTO ChecklistExecutionDetails (ID_PI_ChecklistExecution, NonConfirmation) VALUES (9,'Dirty'); INSERT INTO ExternalUser (EntityId, EmailId, Password, UserType) VALUES (1,'a@x','pw','C'); " &
            "INSERT INTO FOSyncTables (ClientId, TableCode, ReferenceId) VALUES (1,'T',6),(2,'T',7); INSERT INTO ICarIntegration (ClientId, ModifyClientAccess) VALUES (1,1)")
    End Sub

    ''' <summary>
    ''' harness.Call needs a result type, so the Action is wrapped in a Func that returns True, and
    ''' that value is discarded.
    ''' </summary>
    Private Sub Run(test As Action(Of IProInspectorJson))
        harness.Call(Of IProInspectorJson, Boolean)(Function(service)
            test(service)
            Return True
        End Function)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Public Sub ListsDocumentsAndLookups()
        Run(Sub(c)
            Dim total, unread As Integer
            ' One unread notification is seeded, so the list count and the ByRef total and unread
            ' counts all come out as 1.
            Assert.Equal({1, 1, 1}, {c.GetAllNotificationListV3(1, 1, 1, "", "", "Unread", 0, 9, total, unread).Count, total, unread})
            Assert.Equal("A", c.GetDocumentDetails(1, "", 0, 9, Nothing, count).Single().Description)
            Assert.Equal(1L, count)
            c.GetAllObjectContacts(1, 1, 1, 1, 1, "", 9, 1, count)
            Assert.Equal(1L, count)
            Dim id = c.SaveProjectdocuments(1, 1, 1, New PI.Entity.ProjectDocuments With {.DocumentName = "P"})
            ' Only one project document exists at this point, so Single checks both the all-zero
            ' filter and the returned id.
            Assert.Equal(id, c.GetProjectDocumentList(0, 0, 0, 0, "", 0, 9, Nothing, count).Single().ProjectDocumentsId)
            c.SaveProjectdocuments(1, 1, 1, New PI.Entity.ProjectDocuments With {.DocumentName = "Q"})
            ' With P and Q saved, page size 1 sorted by "DocumentName DESC" leaves only Q.
            Assert.Equal("Q", c.GetProjectDocumentList(0, 0, 0, 0, "", 0, 1, "DocumentName DESC", count).Single().DocumentName)
            Assert.Equal(1, c.GetProjectdocuments(id).ClientId)
            ' The array is evaluated left to right: the first delete removes the row, and the
            ' second finds nothing and returns False.
            Assert.Equal({True, False}, {c.DeleteProjectdocuments(id), c.DeleteProjectdocuments(id)})
            Assert.Equal({"A", "B"}, c.GetCascadingDropdownValues(3).Select(Function(value) value.Description))
            Assert.True(c.GetObjectByCode(1, "OB").Contains("OB"))
            ' The seeded entity gives a one-element JSON array for "entity", while "Users" yields
            ' an empty array with this seed.
            Assert.Equal({1, 0}, {JArray.Parse(c.GetPIData(1, 1, "entity")).Count, JArray.Parse(c.GetPIData(1, 1, "Users")).Count})
            ' User 1 has settings only for product 6, so asking with product 5 returns no users.
            Assert.Equal({1, 0}, {c.GetAllUsersinUserGroup(1, 8, 6).Count, c.GetAllUsersinUserGroup(1, 8, 5).Count})
        End Sub)
    End Sub

    <Fact>
    Public Sub SettingsHistoryPortalOfflineSyncAndActivity()
        Run(Sub(c)
            Dim theme As New MobilityThemeConfiguration With {.ComponentId = 2, .FontColor = "red"}
            ' Two saves of the same theme return the same value, so the second save updates the
            ' row instead of adding one.
            Assert.Equal(c.SaveIPadTheme(1, 1, theme), c.SaveIPadTheme(1, 1, theme))
            Assert.Equal("red", c.GetIPadTheme(1, 1, 2).FontColor)
            Dim key As String = Nothing, car As New BLPIObjectAttributes With {.ObjectId = 1, .LicensePlate = "AA"}
            Assert.Equal(c.SaveOrUpdateObjectAttributes(car, 1, key), c.SaveOrUpdateObjectAttributes(car, 1, key))
            Assert.Equal("AA", c.GetObjectAttributeValues(1).LicensePlate)
            car.ObjectId = 9
            ' Object 9 has no seeded entity, and saving attributes for it returns 0.
            Assert.Equal(0L, c.SaveOrUpdateObjectAttributes(car, 1, key))
            ' The date filter lies between the two schedule dates, and the history JSON is
            ' expected to contain schedule 2.
            Assert.True(c.GetAllObjectInspectionHistory(1, 1, 1, 1, 1, "2026-05-15", "", "", 9, 1, count).Contains("""scheduleId"":2"))
            Assert.True(c.GetAllInspectionNonConformitiesHistory(1, 1, 1, 1, 9, "", 9, 1, count).Contains("Dirty"))
            ' An empty password fails and returns Nothing; the seeded password returns the user's
            ' entity.
            Assert.Null(c.ValidateExternalUserLogin("a@x", "", "C", 1))
            Assert.Equal(1L, c.ValidateExternalUserLogin("a@x", "pw", "C", 1).EntityId)
            Assert.True(c.GetInspectionsListForClientPortal(1, 1, 1, 1, 1, 0, 0, "", "", "", 1, 2, count).Contains("""scheduleId"":1"))
            ' The bulk update is expected to return False when its list includes id 9, which has
            ' no schedule.
            Assert.Equal({True, False}, {c.UpdateofflineInspectionStatus(1, 1, 1), c.UpdateBulkofflineInspectionStatus(1, New List(Of Integer) From {2, 9}, True)})
            Assert.Equal(6L, c.GetSyncTablesListByTableCode(1, 1, 1, 1, "T").Single().ReferenceId)
            ' Reference 7 belongs to client 2's sync row, so client 1's lookup returns Nothing.
            Assert.Null(c.GetSyncTablesbyTableCode(1, 1, 1, 1, "T", 7))
            Assert.Equal({1, 0}, {c.UpdateActivityTrackerList(1, "0:10", "Tea", 4).Count, c.UpdateActivityTrackerList(9, "", "", 4).Count})
            Assert.Single(c.GetActivityTrackerList(1, Date.Today, 0))
        End Sub)
    End Sub

    <Fact>
    Public Sub ICarClientsThroughTheErpAndPlateImage()
        ' The client is created through the outside services endpoint before Run, and its returned
        ' id is reused below. Id 9999 was never created, so ModifyClient is expected to return
        ' False for it.
        Dim erpId = JObject.Parse(New Net.WebClient().UploadString(BaseBusiness.GetSetting("OutsideServicesURL") & "erp/clients", "{'nif':'5001'}")).Value(Of Integer)("id")
        Run(Sub(c)
            Assert.Equal({True, False}, {c.ModifyClient(1, 1, "a@x", erpId, 1), c.ModifyClient(1, 1, "a@x", 9999, 1)})
            Assert.Equal("a@x", c.GetMSCARClients(1, "500", 2, 0).Single().email)
            Assert.Equal(3, c.GetMSCARClientSearchType().Count)
            Dim message, protocol, basePath, requestUrl, query As String
            ' message is a ByRef output. The first argument 2 is expected to grant access for
            ' client 1 and 3 to refuse it.
            Assert.Equal({True, False}, {c.GetICarIntegrationAccess(2, 1, message), c.GetICarIntegrationAccess(3, 1, message)})
            ' protocol, basePath, requestUrl and query are ByRef outputs. The image is written
            ' under the harness data directory, which the next line checks.
            Assert.True(c.UploadLPRImage(protocol, basePath, requestUrl, query, "AQID", "car.jpg"))
            Assert.True(File.Exists(harness.DataDirectory & "/Files/car.jpg"))
        End Sub)
    End Sub
End Class
