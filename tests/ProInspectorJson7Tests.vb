Imports PI.Data
Imports PI.Entity

''' <summary>
''' Tests build attribute, entity, object, project and lookup data on the constructor's seed and
''' read it back through Run. Many service calls return JSON text, checked with Contains, and paging
''' totals arrive through the ByRef fields below.
''' </summary>
Public Class ProInspectorJson7Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' These are ByRef receivers for paging totals, lookup totals, generated project codes and
    ''' lookup activity, each read right after the call that fills it.
    ''' </summary>
    Private count As Long, lookupCount As Integer, code As String, isActive As Integer
    Private Const Status = Lookup.LookupTypes.TaskManagerStatus

    ''' Entity A1, object 1 inspected (S1) by user 2; attributes Color (objects), Sector (entities, task 5).
    Public Sub New()
        harness.Login()
        DataHelper.Execute("INSERT INTO Entity (clientId, verticalId, entityCode, entityName) VALUES (1, 1, 'A1', 'Acme'); INSERT INTO Establishment (clientId, verticalId, entityId, establishmentName) VALUES (1, 1, 1, 'Boiler');
            INSERT INTO Users (UserId, UserName, Password, clientId) VALUES (2, 'tech', 'x', 1); INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, inspectorId, scheduleCode, scheduleDate) VALUES (1, 1, 1, 7, 2, 'S1', '2026-03-02');
            INSERT INTO DynamicAttributeConfig (ClientId, VerticalId, ObjectTypeId, AttributeName, IsMassUpdate, TaskTypeId) VALUES (1, 1, 2, 'Color', 1, 0), (1, 1, 1, 'Sector', 0, 5)")
    End Sub

    Private Function Run(Of T)(operation As Func(Of IProInspectorJson, T)) As T
        Return harness.Call(operation)
    End Function

    ''' Pairs "Key=Value".
    Private Shared Function Values(ParamArray pairs As String()) As List(Of CustomDictionary)
        Return pairs.Select(Function(pair) New CustomDictionary With {.Key = pair.Split("="c)(0), .Value = pair.Split("="c)(1)}).ToList()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Public Sub AttributeMetadata()
        DataHelper.Execute("INSERT INTO DynamicAttributeConfig (ClientId, VerticalId, ObjectTypeId, AttributeName, ATT_PRESENT_BO, AttributesFamilyId) VALUES (1, 1, 2, 'Hidden', 0, 4);
            INSERT INTO TaskWorkFlowDetailsAttributesStatus (TaskWorkFlowDetailsId, StatusId, UserId, AttributeName, IsMandatory) VALUES (7, 2, 0, 'Color', 1), (7, 2, 9, 'Size', 0)")
        ' Hidden has ATT_PRESENT_BO 0 and is expected to be left out, so only Color is listed for
        ' object type 2.
        Assert.Equal("Color", Run(Function(c) c.GetAttributeList(1, 1, 1, 2, 0)).lstAttribute.Single().AttributeName)
        Assert.Equal({2, 1}, {Run(Function(c) c.GetAttributeDetails(1, 1, 1, 2, 0)).Count, Run(Function(c) c.GetAttributeDetails(1, 1, 1, 2, 0, 9)).Count})
        Assert.True(Run(Function(c) c.GetMassUpdateAttributeList(1, 1, 1, 2, 0)).lstAttribute.Single().IsMassUpdate)
        ' Task type 5 matches Sector's TaskTypeId; type 6 matches no attribute.
        Assert.Equal({1, 0}, {5, 6}.Select(Function(taskType) Run(Function(c) c.GetTaskAttributeList(1, 1, 1, taskType, 3, 1)).lstAttribute.Count))
        Assert.True(Run(Function(c) c.GetAttributesStateByStatusId(1, 7, 2)).Single().IsMandatory)
    End Sub

    <Fact>
    Public Sub AttributeValueRecords()
        ' Each call saves a key-value list as an object record of type 2 and returns its id, or 0
        ' when the save is refused.
        Dim save = Function(values As List(Of CustomDictionary)) Run(Function(c) c.SaveAttributeValues(1, 1, 1, 2, values))
        Dim id = save(Values("establishmentName=Pump", "establishmentCode=P1", "entityId=1", "Color=red"))
        ' A new record reusing code P1 is refused with 0. Passing establishmentId updates the
        ' existing record instead and returns the same id.
        Assert.Equal({0L, id}, {save(Values("establishmentCode=P1")), save(Values("establishmentId=" & id, "establishmentName=Pump 2"))})
        Dim record = Run(Function(c) c.GetAttributeValuesbyId(1, 1, 1, 2, id))
        ' The JSON still holds Color "red" although the update sent only the new name.
        Assert.True(record.Contains("""Pump 2""") AndAlso record.Contains("""Color"":""red"""))
        Assert.True(Run(Function(c) c.GetAttributeValuesPaging(1, 1, 1, "pump", 2, 10, 1, count)).Contains("Pump 2"))
        Assert.Equal(1L, count)
        ' The first delete reports 1 and the repeat reports 0.
        Assert.Equal({1, 0}, {Run(Function(c) c.DeleteAttributeValue(1, 1, 1, 2, id)), Run(Function(c) c.DeleteAttributeValue(1, 1, 1, 2, id))})
    End Sub

    <Fact>
    Public Sub InternalTables()
        DataHelper.Execute("INSERT INTO InternalTables (ID, ClientId, ParentId, Description) VALUES (1, 1, 0, 'Colours'), (2, 1, 1, 'Red'), (3, 1, 1, 'Blue'), (4, 2, 1, 'Green')")
        ' Children of master 1 come back sorted, Blue before Red. Green belongs to client 2 and is
        ' left out.
        Assert.Equal({"Blue", "Red"}, Run(Function(c) c.GetAllInternalTablesByMasterID(1, 1, 1, "", 10, 1, 1, count)).Select(Function(row) row.Description))
        ' The null-conditional turns the missing id 9 into Nothing instead of throwing.
        Assert.Equal({"Red", Nothing}, {2, 9}.Select(Function(id) Run(Function(c) c.GetInternalTableValuebyId(id))?.Description))
        ' Id 0 lists every value under master 1; id 3 narrows the list to Blue.
        Assert.Equal({"Blue Red", "Blue"}, {0, 3}.Select(Function(id) String.Join(" ", Run(Function(c) c.GetAllDynamicInternalTableValues(1, 1, 1, 1, 1, id, "", 10, 1, count)).Select(Function(item) item.Name))))
    End Sub

    <Fact>
    Public Sub Entities()
        Dim save = Function(values As List(Of CustomDictionary)) Run(Function(c) c.SaveEntity(1, 1, 1, 1, 1, values))
        Dim id = save(Values("entityName=Beta", "entityCode=B1", "Sector=Food"))
        ' Updating through entityId keeps the same id. A new entity reusing the seeded code A1 is
        ' refused with 0.
        Assert.Equal({id, 0L}, {save(Values("entityId=" & id, "entityName=Beta Lda", "Sector=Retail")), save(Values("entityCode=A1"))})
        Dim entity = Run(Function(c) c.GetEntitybyId(1, 1, 1, 1, id))
        Assert.Equal("Beta Lda Retail", entity("entityName") & " " & entity("Sector"))
        ' The same entity read as client 2 yields Nothing.
        Assert.Null(Run(Function(c) c.GetEntitybyId(2, 1, 1, 1, id)))
        Assert.True(Run(Function(c) c.GetAllEntity(1, 1, 1, 1, "lda", 10, 1, count)).Contains("Beta Lda"))
        Assert.Equal(2, Run(Function(c) c.GetAllLookupEntity(1, "", 1, 10, lookupCount)).Count)
        ' The seeded entity 1 must refuse deletion, while the new entity deletes once and then
        ' fails on repeat.
        Assert.Equal({False, True, False}, {1L, id, id}.Select(Function(entityId) Run(Function(c) c.DeleteEntity(1, 1, entityId))))
    End Sub

    <Fact>
    Public Sub Objects()
        DataHelper.Execute("INSERT INTO Contacts (dbParentId, dbType, dbContactName) VALUES (1, 'O', 'Ann'); INSERT INTO UserEstablishment (ClientId, UserId, EstablishmentId) VALUES (1, 2, 1)")
        Dim id = Run(Function(c) c.SaveObject(1, 1, 1, 1, Values("establishmentName=Lift", "entityId=1", "Color=blue"), 2))
        Dim lift = Run(Function(c) c.GetObjectbyId(1, 1, 1, 2, id, 0))
        Assert.Equal("Lift blue", lift("establishmentName") & " " & lift("Color"))
        ' With id 0 and 1 as the last argument, the seeded Boiler is returned.
        Assert.Equal("Boiler", Run(Function(c) c.GetObjectbyId(1, 1, 1, 2, 0, 1))("establishmentName"))
        Assert.Equal(1, Run(Function(c) c.GetAllObject(1, 1, 1, 0, 0, 1, 0, "2026-03-01", "", "", 10, 1, count, 0)).Rows.Count)
        Dim page = Run(Function(c) c.GetAllObjectStaticDynamic(1, 1, 1, 1, 1, 0, 0, "", "", "", "", 10, 1, count))
        ' Item2 holds both objects, Item4 holds the seeded contact Ann, and Item3 holds the Color
        ' value of the new object.
        Assert.Equal("2 Ann blue", page.Item2.Count & " " & page.Item4.Single().dbContactName & " " & page.Item3.Single()("AttributeValue"))
        Assert.Equal("tech", Run(Function(c) c.GetUsersByObjectId(1, 1, "", 10, 1, count)).Single().UserName)
        ' Unit "M" with 6 returns 1, and the largest nextDate must land six months after the given
        ' validity date.
        Assert.Equal(1L, Run(Function(c) c.UpdateEstablishmentValidityDate(1, 1, #1/31/2026#, "M", 6)))
        Assert.Equal(#7/31/2026#, CDate(DataHelper.Scalar("SELECT max(nextDate) FROM Establishment")))
    End Sub

    <Fact>
    Public Sub Projects()
        ' SaveProject fills code through its ByRef argument.
        Dim id = Run(Function(c) c.SaveProject(1, 1, 1, 1, New ProjectBasics With {.entityName = "Tower"}, code))
        ' The generated code is "P" followed by the new id.
        Assert.Equal({"Tower", code, "P" & id}, {Run(Function(c) c.GetProjectbyId(id, 1)).entityName, CStr(Run(Function(c) c.GetProjectNewbyId(1, 1, 1, 1, id))("entityCode")), code})
        ' The seeded code A1 is refused with 0. Without a code, the next project takes id + 1.
        Assert.Equal({0, id + 1}, {Values("entityName=Mall", "entityCode=A1"), Values("entityName=Mall")}.Select(Function(values) Run(Function(c) c.SaveProjectNew(1, 1, 1, 1, values, code))))
        Assert.True(Run(Function(c) c.GetAllProject(1, 1, 1, "tow", 10, 1, count)).Contains("Tower"))
        DataHelper.Execute("UPDATE Entity SET CancelReason = 'Late', CancelledDate = '2026-01-05' WHERE entityId = 1")
        Assert.Equal("Late", Run(Function(c) c.GetCancelProjectDetailsbyId(1, 1, 1, 1, 1)).Single().Reason)
        ' Cloning succeeds for client 1 and fails for client 2. Afterwards the new project's
        ' lookup holds the copied Boiler object.
        Assert.Equal({True, False}, {1, 2}.Select(Function(clientId) Run(Function(c) c.SaveCloneProjectObject(clientId, 1, 1, 1, id, 1))))
        Assert.Equal("Boiler", Run(Function(c) c.GetAllLookupObject(id, "", 1, 10, lookupCount)).Single().Name)
    End Sub

    <Fact>
    Public Sub ProjectObjectsAndServices()
        Dim errorCode = ""
        Dim hall As New ProjectObjects With {.entityId = 1, .establishmentCode = "O2", .establishmentName = "Hall"}
        Dim id = Run(Function(c) c.SaveProjectObject(1, 1, 1, hall))
        Assert.True(Run(Function(c) c.GetAllProjectObject(1, 1, 1, 1, "hal", 10, 1, count)).Contains("Hall"))
        ' O3 is new and gets one schedule. Hall's code already exists, so errorCode becomes
        ' RecordAlreadyExists, and O3 takes id + 1.
        Dim scheduleIds = Run(Function(c) c.SaveMultipleProjectObject(1, 1, 1, 1, 1, 7, 0, #3/9/2026#, #3/9/2026 9:00#, #3/9/2026 10:00#, {New ProjectObjects With {.establishmentCode = "O3"}, hall}.ToList(), errorCode))
        Assert.Equal("1 RecordAlreadyExists", scheduleIds.Count & " " & errorCode)
        Dim service As New ProjectServices With {.ProjectObjectId = id + 1, .ServiceId = 7}
        Dim serviceId = Run(Function(c) c.SaveProjectService(1, 1, 1, service))
        ' Saving the same object or the same service again returns 0.
        Assert.Equal({0, 0}, {Run(Function(c) c.SaveProjectObject(1, 1, 1, hall)), Run(Function(c) c.SaveProjectService(1, 1, 1, service))})
        ' With current 0, the service's one schedule is listed; passing that schedule as current
        ' excludes it.
        Assert.Equal({1, 0}, {0, scheduleIds(0)}.Select(Function(current) Run(Function(c) c.GetProjectObjectSchedules(serviceId, current)).Count))
        Assert.Equal(scheduleIds(0), Run(Function(c) c.GetProjectObjectDetails(id + 1)).Single().ScheduleId)
        ' Hall deletes, while O3, which now has a schedule and a service, returns False.
        Assert.Equal({True, False}, {id, id + 1}.Select(Function(objectId) Run(Function(c) c.DeleteProjectObject(objectId))))
    End Sub

    <Fact>
    Public Sub InspectionLists()
        DataHelper.Execute("INSERT INTO UserGroupUsers (UserGroupId, UserId) VALUES (3, 1), (3, 2)")
        ' The search "s1" must match code S1 despite case.
        Assert.True(Run(Function(c) c.GetAllInspectionsList(1, 1, 1, "s1", 1, 10, 1, 1, count)).Contains("S1"))
        ' When nothing matches, the result is the empty JSON array text "[]".
        Assert.Equal("[]", Run(Function(c) c.GetAllInspectionsListNew(1, 1, 1, 1, 2, 0, 0, 0, 0, "2026-04-01", "", 1, "", 10, 1, count)))
        ' AndAlso evaluates the call first, so count is read only after the call has set it.
        Assert.True(Run(Function(c) c.GetUserGroupInspectionsList(1, 1, 1, "", "", "", 10, 1, count)).Contains("S1") AndAlso count = 1)
    End Sub

    <Fact>
    Public Sub Lookups()
        DataHelper.Execute("INSERT INTO Lookup (LookupType, ClientId, VerticalId, LanguageId, Description, IsActive) VALUES (1, 1, 1, 1, 'Open', 1), (1, 1, 1, 1, 'Closed', 0)")
        ' The rows are seeded with LookupType 1 but queried through Status, so the two must agree.
        ' Closed sorts before Open, and the inactive row is included.
        Assert.Equal({"Closed", "Open"}, Run(Function(c) c.GetAllLookUpItems(1, 1, 1, 1, Status, 0, "", 10, 1, count)).Select(Function(item) item.Description))
        ' isActive is appended after each call returns. Id 9 gives an empty description and 0,
        ' which together read "0".
        Assert.Equal({"Closed0", "Open1", "0"}, {2, 1, 9}.Select(Function(id) Run(Function(c) c.GetLookUpItemDescription(1, 1, 1, Status, id, isActive)) & isActive))
    End Sub
End Class
