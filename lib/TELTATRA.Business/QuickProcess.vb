Namespace TELTATRA.Business
    ''' Quick creation from the device: projects are Entity rows, objects Establishment rows.
    Partial Public Class QuickProcess
        ''' <summary>
        ''' CreateQuickSchedule schedules an item only where its establishment's entityId equals
        ''' this id, so an object under another project is reported as not found.
        ''' </summary>
        Property dbProjectId As Long
        ''' <summary>
        ''' The object the schedule is for; it is also the label of each error message
        ''' CreateQuickSchedule returns for the item.
        ''' </summary>
        Property dbEstablishmentID As Long
        Property dbChecklistId As Integer
        Property dbProductId As Integer
        Property dbTechnicianId As Integer
        ''' <summary>
        ''' Written as both scheduleDate and startTime of the new Schedule row.
        ''' </summary>
        Property dbStartTime As Date?
        ''' <summary>
        ''' Checked against dbStartTime before the insert; when either time is Nothing the check
        ''' passes.
        ''' </summary>
        Property dbEndTime As Date?

        ''' Code: year/id. Returns an error per item not scheduled.
        Function CreateQuickSchedule(quickSchedules As List(Of QuickProcess), dateFormat As String, scheduleIds As List(Of String)) As List(Of String)
            ' Collects one message per refused item, while each scheduled item adds its id to
            ' scheduleIds, so every item lands in one of the two lists.
            Dim errors As New List(Of String)
            ' Items are handled in order and independently: a refused item does not stop the ones
            ' after it.
            For Each item In quickSchedules
                ' An end before the start is refused before the database is touched, e.g.
                ' dateFormat "HH:mm", start 10:00 and end 09:30 for object 12 give "12: ends
                ' 09:30". When either time is Nothing the lifted comparison yields Nothing, which
                ' If treats as False, so the item goes on to the insert.
                If item.dbEndTime < item.dbStartTime Then errors.Add(item.dbEstablishmentID & ": ends " & item.dbEndTime.Value.ToString(dateFormat)) : Continue For
                ' INSERT ... SELECT copies clientId and verticalId from the establishment and
                ' inserts nothing unless the establishment belongs to dbProjectId. The UPDATE then
                ' sets scheduleCode to the current year (SQLite's 'now'), a slash and the new id,
                ' e.g. id 42 gives "<year>/42", and the last SELECT hands the id back.
                Dim scheduleId = DataHelper.Scalar("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, productId, inspectorId, scheduleDate, startTime, endTime, status) SELECT clientId, verticalId, establishmentId, ?, ?, ?, ?, ?, ?, 'Scheduled' " &
                    "FROM Establishment WHERE establishmentId = ? AND entityId = ?; UPDATE Schedule SET scheduleCode = strftime('%Y') || '/' || scheduleId WHERE scheduleId = last_insert_rowid(); SELECT last_insert_rowid()",
                    item.dbChecklistId, item.dbProductId, item.dbTechnicianId, item.dbStartTime, item.dbStartTime, item.dbEndTime, item.dbEstablishmentID, item.dbProjectId)
                ' A 0 id is reported as not found; ids are kept as text in scheduleIds.
                If scheduleId = 0 Then errors.Add(item.dbEstablishmentID & ": not found") Else scheduleIds.Add(scheduleId.ToString())
            Next
            ' An empty list means every item was scheduled.
            Return errors
        End Function

        ''' <summary>
        ''' Runs a lookup sorted by its Name column; each caller's SQL aliases its label column as
        ''' Name and its key as Id, and must not carry its own ORDER BY.
        ''' </summary>
        Private Shared Function Lookup(sql As String, ParamArray values As Object()) As List(Of LookupData)
            Return DataHelper.Query(Of LookupData)(sql & " ORDER BY Name", values)
        End Function

        ''' RecordAlreadyExists and 0 where the duplicate query finds a row; else the new row's id (0: RecordNotFound, where the insert found no row to copy from).
        Private Shared Function Create(duplicateSql As String, duplicateValues As Object(), insertSql As String, ByRef messageKey As String, ParamArray values As Object()) As Long
            ' Any row from the duplicate query, whatever its value, refuses the insert, and
            ' insertSql is then not run.
            If DataHelper.Scalar(duplicateSql, duplicateValues) IsNot Nothing Then messageKey = "RecordAlreadyExists" : Return 0
            ' Assigning to Create sets the return value. last_insert_rowid() is appended after a
            ' semicolon, so insertSql must be a single statement with no trailing semicolon;
            ' Convert.ToInt64 turns a Nothing scalar into 0.
            Create = Convert.ToInt64(DataHelper.Scalar(insertSql & "; SELECT last_insert_rowid()", values))
            ' messageKey is set on every path, so callers need not preset it.
            messageKey = If(Create = 0, "RecordNotFound", "RecordSavedSuccessfully")
        End Function

        ''' The open projects of the technician's client.
        Function GetProjectsLookup(technicianID As Integer) As List(Of LookupData)
            ' A technician with no Users row makes the subquery NULL; clientId = NULL is never
            ' true, so the list comes back empty.
            Return Lookup("SELECT entityId AS Id, entityName AS Name FROM Entity WHERE clientId = (SELECT clientId FROM Users WHERE UserId = ?) AND ProjectStatus IS NULL", technicianID)
        End Function

        ''' The checklists (not templates) of the project's client.
        Function GetCheckListLookup(projectId As Integer) As List(Of LookupData)
            ' ifnull makes a NULL IsTemplate count as 0; without it NOT NULL would be NULL and the
            ' row would be dropped.
            Return Lookup("SELECT checklistId AS Id, checklistName AS Name FROM Checklist WHERE clientId = (SELECT clientId FROM Entity WHERE entityId = ?) AND NOT ifnull(IsTemplate, 0)", projectId)
        End Function

        Function GetEntityLookup(searchText As String) As List(Of LookupData)
            ' No client filter is applied, so entities of every client are searched; ifnull lets a
            ' NULL name be tested as ''. The pattern comes from DataHelper.Contains.
            Return Lookup("SELECT entityId AS Id, entityName AS Name FROM Entity WHERE ifnull(entityName, '') LIKE ?", DataHelper.Contains(searchText))
        End Function

        Function GetEstablishmentLookup(entityId As Integer) As List(Of LookupData)
            ' An unknown entityId yields an empty list.
            Return Lookup("SELECT establishmentId AS Id, establishmentName AS Name FROM Establishment WHERE entityId = ?", entityId)
        End Function

        Function CreateClient(ClientName As String, loginUserId As Integer, ByRef strMsg As String) As Long
            ' The duplicate test is the exact name across all clients. The insert is a plain
            ' VALUES, so once the name is free a row is always added, with UpdatedBy set to the
            ' caller.
            Return Create("SELECT 1 FROM Client WHERE clientName = ?", {ClientName}, "INSERT INTO Client (clientName, UpdatedBy) VALUES (?, ?)", strMsg, ClientName, loginUserId)
        End Function

        ''' The entity chosen (EntityId not 0; RecordNotFound and 0 where there is none) is the project, else a new one of the client; productId (the client's first product where 0) is linked to it.
        Function CreateProject(ProjectName As String, ClientId As Integer, loginUserId As Integer, EntityId As Integer, ByRef productId As Integer, ByRef strMsg As String) As Long
            ' With EntityId set, the entity is only looked up: nothing is created and no duplicate
            ' check runs, and a missing entity gives Nothing, which Convert.ToInt64 makes 0.
            ' Otherwise Create refuses a name the client already has and stamps ProjectDate with
            ' BaseBusiness.GetCurrentDateTime().
            Dim projectId = If(EntityId <> 0, Convert.ToInt64(DataHelper.Scalar("SELECT entityId FROM Entity WHERE entityId = ?", EntityId)), Create("SELECT 1 FROM Entity WHERE clientId = ? AND entityName = ?", {ClientId, ProjectName}, "INSERT INTO Entity (clientId, entityName, createdBy, ProjectDate) VALUES (?, ?, ?, ?)", strMsg, ClientId, ProjectName, loginUserId, BaseBusiness.GetCurrentDateTime()))
            ' productId is ByRef, so the caller learns which product was chosen, e.g. productId 0
            ' for a client whose products are 3 and 5 comes back as 3.
            If productId = 0 Then productId = Convert.ToInt32(DataHelper.Scalar("SELECT min(PIServiceTypesId) FROM PIServiceTypes WHERE ClientId = ?", ClientId))
            ' The NOT EXISTS guard keeps the link unique, so calling twice with the same project
            ' and product adds one EntityProduct row. A refused or missing project (0) gets no
            ' link.
            If projectId <> 0 Then DataHelper.Execute("INSERT INTO EntityProduct (EntityID, ProductID, UserId) SELECT ?, ?, ? WHERE NOT EXISTS (SELECT 1 FROM EntityProduct WHERE EntityID = ? AND ProductID = ?)", projectId, productId, loginUserId, projectId, productId)
            ' Only the lookup path needs this, because on the Create path strMsg was already set
            ' by Create.
            If EntityId <> 0 Then strMsg = If(projectId = 0, "RecordNotFound", "RecordSavedSuccessfully")
            Return projectId
        End Function

        ''' An object of the project (of the entity where ProjectId is 0); Concelho names its county.
        Function CreateEstablishment(EstablishmentName As String, PostalCode As String, Address As String, Concelho As String, EntityId As Integer, ProjectId As Integer, loginUserId As Integer, ByRef strMsg As String) As Long
            ' ProjectId wins when both are given, e.g. ProjectId 0 and EntityId 5 give owner 5.
            Dim ownerId = If(ProjectId <> 0, ProjectId, EntityId)
            ' A duplicate is the same name under the same owner. clientId, verticalId and entityId
            ' are copied from the owner's Entity row, and a Concelho with no matching County.Name
            ' leaves countyId NULL, since the scalar subquery yields NULL.
            Return Create("SELECT 1 FROM Establishment WHERE entityId = ? AND establishmentName = ?", {ownerId, EstablishmentName}, "INSERT INTO Establishment (clientId, verticalId, entityId, establishmentName, postalCode, address, countyId, createdBy) " &
                "SELECT clientId, verticalId, entityId, ?, ?, ?, (SELECT CountyId FROM County WHERE Name = ?), ? FROM Entity WHERE entityId = ?", strMsg, EstablishmentName, PostalCode, Address, Concelho, loginUserId, ownerId)
        End Function

        ''' An entity of the user's client; Field names the property another entity has already (NIF, then EntityName).
        Function CreateEntity(EntityName As String, NIF As String, ByRef Msg As String, ByRef Field As String, userId As Integer) As Long
            ' NIF is checked first, and an empty NIF never clashes; e.g. a taken NIF and a taken
            ' name give Field "NIF", while neither taken gives "".
            Field = If(DataHelper.Scalar("SELECT 1 FROM Entity WHERE NIF = ? AND NIF <> ''", NIF) IsNot Nothing, "NIF", If(DataHelper.Scalar("SELECT 1 FROM Entity WHERE entityName = ?", EntityName) IsNot Nothing, "EntityName", ""))
            ' The duplicate query returns a row exactly when Field is not empty, so Create then
            ' refuses with RecordAlreadyExists. Otherwise the entity takes clientId and verticalId
            ' from the user's Users row, with createdBy set to that UserId; an unknown user
            ' inserts nothing.
            Return Create("SELECT 1 WHERE ? <> ''", {Field}, "INSERT INTO Entity (clientId, verticalId, entityName, NIF, createdBy) SELECT clientId, verticalId, ?, ?, UserId FROM Users WHERE UserId = ?", Msg, EntityName, NIF, userId)
        End Function

        ''' True where the object has an inspection of the checklist that day (RecordAlreadyExists) or the technician one that overlaps Carga hours from pStartTime (TechnicianNotAvailable).
        Function CheckScheduleExist(ProjectId As Long, EstablishmentId As Integer, ChecklistId As Integer, pScheduleDate As Date, pStartTime As Date, TechnicoId As Integer, Carga As Double, ByRef strMsg As String) As Boolean
            ' Joins pScheduleDate's day with pStartTime's clock time, e.g. day D at 00:00 and
            ' 09:30 on any day give D at 09:30.
            Dim startTime = pScheduleDate.Date + pStartTime.TimeOfDay
            ' The duplicate test runs first and wins when both apply. ProjectId 0 drops the
            ' project match through ? IN (0, entityId), and date() compares days only. The second
            ' test is an interval overlap with strict bounds: with Carga 2 and a start at 09:00,
            ' an existing 10:30–12:00 clashes but 11:00–12:00 does not. IS NOT keeps rows whose
            ' status is NULL in play.
            strMsg = If(DataHelper.Scalar("SELECT 1 FROM Schedule JOIN Establishment USING (establishmentId) WHERE ? IN (0, entityId) AND establishmentId = ? AND checklistId = ? AND date(scheduleDate) = date(?)", ProjectId, EstablishmentId, ChecklistId, pScheduleDate) IsNot Nothing, "RecordAlreadyExists",
                If(DataHelper.Scalar("SELECT 1 FROM Schedule WHERE inspectorId = ? AND startTime < ? AND endTime > ? AND status IS NOT 'Cancelled'", TechnicoId, startTime.AddHours(Carga), startTime) IsNot Nothing, "TechnicianNotAvailable", ""))
            ' True always goes with a non-empty strMsg, and False with "".
            Return strMsg <> ""
        End Function

        ''' One quick schedule; strReturnMessage gets the error where it was not made.
        Function CreateQuickScheduleForFeedback(quickSchedule As QuickProcess, ByRef strReturnMessage As String, ByRef scheduleId As Long) As Boolean
            Dim scheduleIds As New List(Of String)
            ' An empty dateFormat makes DateTime.ToString use the general format in the error
            ' text. With one item there is at most one message, so the join adds no separator.
            strReturnMessage = String.Join(", ", CreateQuickSchedule({quickSchedule}.ToList(), "", scheduleIds))
            ' FirstOrDefault gives 0 when no id was added, which makes the result False.
            scheduleId = scheduleIds.Select(Function(id) CLng(id)).FirstOrDefault()
            Return scheduleId <> 0
        End Function

        ''' An inspection for the signed-in technician of the entity's first object; where pEntityId is 0 a new entity and object named pEntityName are made. scheduleId gets its id.
        Function CreateScheduleFromMobile(pEntityId As Integer, pEntityName As String, pLoginUserId As Integer, pCheckListId As Integer, pScheduleDate As Date, ReferenceNumber As String, ByRef scheduleId As Long, pMsg As String) As Long
            ' Unlike CreateEntity, this checks no duplicate name or NIF; the new entity takes the
            ' user's clientId and verticalId. pEntityId is ByVal, so the caller's value is
            ' unchanged.
            If pEntityId = 0 Then pEntityId = DataHelper.Scalar("INSERT INTO Entity (clientId, verticalId, entityName, createdBy) SELECT clientId, verticalId, ?, UserId FROM Users WHERE UserId = ?; SELECT last_insert_rowid()", pEntityName, pLoginUserId)
            ' The lowest establishmentId stands for the entity's first object. The two-argument If
            ' evaluates the INSERT only when the lookup returns Nothing, and the new object is
            ' named after its entity.
            Dim objectId = If(DataHelper.Scalar("SELECT min(establishmentId) FROM Establishment WHERE entityId = ?", pEntityId),
                DataHelper.Scalar("INSERT INTO Establishment (clientId, verticalId, entityId, establishmentName, createdBy) SELECT clientId, verticalId, entityId, entityName, ? FROM Entity WHERE entityId = ?; SELECT last_insert_rowid()", pLoginUserId, pEntityId))
            ' ReferenceNumber goes into scheduleCode as given, not in the year/id form of
            ' CreateQuickSchedule, and pMsg goes into Observation; the signed-in user is both
            ' inspector and creator. No start or end time is written, so CheckScheduleExist's
            ' overlap test never matches this row.
            scheduleId = DataHelper.Scalar("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, inspectorId, scheduleDate, scheduleCode, status, Observation, createdBy) SELECT clientId, verticalId, establishmentId, ?, ?, ?, ?, 'Scheduled', ?, ? FROM Establishment WHERE establishmentId = ?; SELECT last_insert_rowid()",
                pCheckListId, pLoginUserId, pScheduleDate, ReferenceNumber, pMsg, pLoginUserId, objectId)
            Return scheduleId
        End Function
    End Class
End Namespace
