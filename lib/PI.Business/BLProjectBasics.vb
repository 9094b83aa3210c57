Imports PI.Entity.Transactions
Imports PI.Entity

Namespace PI.Business
    Public Class BLProjectBasics
        ''' <summary>
        ''' Scoped to the client: an entity of another client yields no row, which SaveProject reads
        ''' as Nothing to refuse the save.
        ''' </summary>
        Function GetProjectbyId(projectId As Integer, clientId As Integer) As PI.Entity.ProjectBasics
            Return DataHelper.QueryFirst(Of PI.Entity.ProjectBasics)("SELECT * FROM Entity WHERE entityId = ? AND clientId = ?", projectId, clientId)
        End Function

        ''' Schedules an inspection of one of the client's objects.
        Public Function SaveQuickInspection(userId As Integer, clientId As Integer, languageId As Integer, verticalId As Integer, inspection As InspectionDetails) As ServiceResult
            ' The object must belong to the client; otherwise a failed result is returned and
            ' nothing is inserted.
            If DataHelper.Scalar("SELECT establishmentId FROM Establishment WHERE establishmentId = ? AND clientId = ?", inspection.establishmentId, clientId) Is Nothing Then
                Return New ServiceResult With {.status = False, .message = "Object not found"}
            End If
            ' The insert and last_insert_rowid() run as one batch, so the scalar is the new
            ' scheduleId; every new schedule starts as 'Scheduled' with createdBy set to userId.
            Dim scheduleId As Long = DataHelper.Scalar("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, inspectorId, scheduleCode, scheduleDate, status, createdBy) VALUES (?, ?, ?, ?, ?, ?, ?, 'Scheduled', ?); SELECT last_insert_rowid()",
                                                       clientId, verticalId, inspection.establishmentId, inspection.checklistId, inspection.inspectorId, inspection.scheduleCode, inspection.scheduleDate, userId)
            Return New ServiceResult With {.status = True, .message = "Inspection saved", .id = scheduleId}
        End Function

        ''' The project of the client's object; one without joins a new project made from the data. 0: no such object.
        Function SaveQuickProject(clientId As Integer, languageId As Integer, verticalId As Integer, project As PI.Entity.ProjectBasics, projectObjects As Object, establishmentId As Long) As Long
            ' ifnull turns an object without a project into 0, while a missing object or one of
            ' another client gives Nothing.
            Dim projectId = DataHelper.Scalar("SELECT ifnull(entityId, 0) FROM Establishment WHERE establishmentId = ? AND clientId = ?", establishmentId, clientId)
            ' Nothing converts to 0 (no such object) and a positive value is the object's existing
            ' project, so entityId 4 returns 4; only 0 goes on to create a project.
            If projectId Is Nothing OrElse projectId > 0 Then Return Convert.ToInt64(projectId)
            project.clientId = clientId
            ' The insert must come first so the new entityId exists for the batch that sets its
            ' vertical and links the object to it.
            projectId = DataHelper.Insert("Entity", project)
            DataHelper.Execute("UPDATE Entity SET verticalId = ? WHERE entityId = ?; UPDATE Establishment SET entityId = ? WHERE establishmentId = ?", verticalId, projectId, projectId, establishmentId)
            Return projectId
        End Function

        ''' The projects of the ids that belong to the user's client.
        Function GetBulkProjectbyIds(userId As Integer, ids() As Integer) As List(Of PI.Entity.ProjectBasics)
            ' One placeholder is built per id and the parameters are userId followed by the ids in
            ' order: ids {3, 8} give "IN (?, ?)" with (userId, 3, 8). Ids of other clients are
            ' dropped by the clientId subquery.
            Return DataHelper.Query(Of PI.Entity.ProjectBasics)("SELECT * FROM Entity WHERE clientId = (SELECT clientId FROM Users WHERE UserId = ?) AND entityId IN (" & String.Join(", ", ids.Select(Function(id) "?")) & ") ORDER BY entityId",
                                                               {CObj(userId)}.Concat(ids.Cast(Of Object)).ToArray())
        End Function

        Function GetProjectbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long, attributesFamilyId As Long) As Dictionary(Of String, Object)
            ' Reads the record through BLADOConnection.Record with the Entity family, attFamily,
            ' the client and id.
            Return BLADOConnection.Record(AttributeFamily.Entity, attFamily, clientId, id)
        End Function

        ''' The project gets the vertical and, where it has none, a code made from its id; code gets its code.
        Private Shared Function Coded(projectId As Long, verticalId As Integer, ByRef code As String) As Integer
            ' A failed save (0) returns 0 and leaves code as it was.
            If projectId = 0 Then Return 0
            ' The vertical is always overwritten, but the code is kept unless it is null or empty,
            ' in which case project 42 becomes "P42"; the trailing SELECT reads back whichever
            ' code the project ends up with.
            code = DataHelper.Scalar("UPDATE Entity SET verticalId = ?, entityCode = ifnull(nullif(entityCode, ''), ?) WHERE entityId = ?; SELECT entityCode FROM Entity WHERE entityId = ?", verticalId, "P" & projectId, projectId, projectId)
            Return projectId
        End Function

        ''' A project of the client, new while its id is 0; 0 where its code is another project's of the client or the client has no project of its id.
        Function SaveProject(clientId As Integer, languageId As Integer, verticalId As Integer, loData As ProjectBasics, ByRef code As String) As Integer
            ' AndAlso binds tighter than OrElse, so the save is refused when the code is used by
            ' another of the client's projects, or when a non-zero id is not the client's. For a
            ' new project (id 0), any project of the client with that code counts.
            If DataHelper.Scalar("SELECT count(*) FROM Entity WHERE clientId = ? AND entityCode = ? AND entityId <> ?", clientId, loData.entityCode, loData.entityId) > 0 OrElse
                loData.entityId <> 0 AndAlso GetProjectbyId(loData.entityId, clientId) Is Nothing Then Return 0
            ' clientId is forced to the caller's client whatever the data held.
            loData.clientId = clientId
            ' Save's id, 0 on failure, goes through Coded, which sets the vertical and fills code.
            Return Coded(DataHelper.Save("Entity", loData), verticalId, code)
        End Function

        Function SaveNewProject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lstAttributeValues As List(Of CustomDictionary), attributesFamilyId As Long, ByRef code As String) As Integer
            ' The record is created through BLADOConnection.SaveRecord with id 0, then gets its
            ' vertical and code as in SaveProject.
            Return Coded(BLADOConnection.SaveRecord(AttributeFamily.Entity, AttributeFamily.Entity, clientId, verticalId, userId, lstAttributeValues, attributesFamilyId, 0), verticalId, code)
        End Function

        ''' Copies the objects of the client's old project, with their attributes and services, into its new one; False where either is not the client's.
        Function SaveClone(clientId As Integer, languageId As Integer, verticalId As Integer, oldProjectId As Integer, newProjectId As Integer, loginUserId As Long) As Boolean
            ' Both projects must be the client's; passing the same id twice matches one row, so
            ' the count is 1 and the clone is refused.
            If DataHelper.Scalar("SELECT count(*) FROM Entity WHERE entityId IN (?, ?) AND clientId = ?", oldProjectId, newProjectId, clientId) < 2 Then Return False
            ' Only establishmentId is read; every other column is copied in SQL from the source
            ' row.
            For Each projectObject In DataHelper.Query(Of ProjectObjects)("SELECT establishmentId FROM Establishment WHERE entityId = ?", oldProjectId)
                ' Per object, one batch inserts the copy under the new project with createdBy set
                ' to loginUserId, then copies its attributes (only the client's) and its services.
                ' The latter two attach to max(establishmentId), which relies on the copy just
                ' inserted holding the highest id.
                DataHelper.Execute("INSERT INTO Establishment (clientId, verticalId, entityId, establishmentCode, establishmentName, address, createdBy, countyId, naturezaId, typologiaId, objectTypeId, postalCode, email) " &
                    "SELECT clientId, verticalId, ?, establishmentCode, establishmentName, address, ?, countyId, naturezaId, typologiaId, objectTypeId, postalCode, email FROM Establishment WHERE establishmentId = ?; " &
                    "INSERT INTO DynamicAttributes (ClientId, VerticalId, ObjectId, AttributeName, AttributeValue, UpdatedBy) SELECT ClientId, VerticalId, (SELECT max(establishmentId) FROM Establishment), AttributeName, AttributeValue, ? FROM DynamicAttributes WHERE ObjectId = ? AND ClientId = ?; " &
                    "INSERT INTO ProjectServices (ProjectObjectId, ServiceId, IsRelatorio, Carga) SELECT (SELECT max(establishmentId) FROM Establishment), ServiceId, IsRelatorio, Carga FROM ProjectServices WHERE ProjectObjectId = ?",
                    newProjectId, loginUserId, projectObject.establishmentId, loginUserId, projectObject.establishmentId, clientId, projectObject.establishmentId)
            Next
            ' True also when the old project has no objects.
            Return True
        End Function

        ''' Cancels the client's project with the reason, its open inspections and its activities; False where the client has no such project.
        Function SaveCancelProject(projectId As Long, userId As Integer, reason As String, clientId As Integer, verticalId As Integer) As Boolean
            ' One timestamp is shared by the project and its schedules.
            Dim cancelledDate = TELTATRA.Business.BaseBusiness.GetCurrentDateTime()
            ' The affected-row count is 0 when the project is missing or another client's, and
            ' then nothing else is changed.
            If DataHelper.Execute("UPDATE Entity SET ProjectStatus = 'Cancelled', CancelReason = ?, CancelledBy = ?, CancelledDate = ? WHERE entityId = ? AND clientId = ?", reason, userId, cancelledDate, projectId, clientId) = 0 Then Return False
            ' Schedules reached through the project's BPMActivity rows are cancelled unless
            ' Completed; IS NOT also matches a NULL status. The activities are then marked
            ' inactive.
            DataHelper.Execute("UPDATE Schedule SET status = 'Cancelled', cancelReason = ?, cancelledBy = ?, cancelledDate = ? WHERE status IS NOT 'Completed' AND scheduleId IN (SELECT ScheduleId FROM BPMActivity WHERE ProjectId = ?); UPDATE BPMActivity SET IsActive = 0 WHERE ProjectId = ?",
                               reason, userId, cancelledDate, projectId, projectId)
            Return True
        End Function
    End Class
End Namespace
