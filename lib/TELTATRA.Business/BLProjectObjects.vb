Namespace TELTATRA.Business
    ''' An object (Establishment) of a project (Entity); a group object is the parent (parentId) of others.
    Public Class BLProjectObjects
        Property establishmentId As Long
        Property entityId As Long
        Property parentId As Long
        Property establishmentCode As String
        Property establishmentName As String

        ''' The objects with an open inspection of the technician (any technician where ? is 0).
        Friend Const Inspected = " IN (SELECT establishmentId FROM Schedule WHERE status IS NOT 'Completed' AND ? IN (0, inspectorId))"

        Friend Shared Function Find(where As String, ParamArray values As Object()) As List(Of BLProjectObjects)
            Return DataHelper.Query(Of BLProjectObjects)("SELECT * FROM Establishment WHERE entityId = ? AND " & where & " ORDER BY establishmentName", values)
        End Function

        ''' True where the object is already held by an establishment (group object) other than the one given.
        Function ObjectAlreadyInUse(projectObjectId As Long, establishmentId As Long) As Boolean
            Return DataHelper.Scalar("SELECT 1 FROM Establishment WHERE establishmentId = ? AND ifnull(parentId, 0) NOT IN (0, ?)", projectObjectId, establishmentId) IsNot Nothing
        End Function

        Shared Function GetNaturezaId(projectid As Integer) As Long
            Return CLng(If(DataHelper.Scalar("SELECT naturezaId FROM Entity WHERE entityId = ?", projectid), 0))
        End Function

        Shared Function GetProjectObjectForProjectIdforServiceExecution(ProjectId As Integer) As List(Of BLProjectObjects)
            Return GetProjectObjectsFilter(ProjectId, 0)
        End Function

        Shared Function GetProjectObjectsFilter(pProjectId As Integer, pTechnicoId As Integer) As List(Of BLProjectObjects)
            Return Find("establishmentId" & Inspected, pProjectId, pTechnicoId)
        End Function

        Shared Function DeleteProjectServices(projectServiceId As Integer) As Integer
            Return DataHelper.Execute("DELETE FROM ProjectServices WHERE ProjectServicesId = ?", projectServiceId)
        End Function

        ''' It and those under it, with their services, unless inspected; returns how many.
        Shared Function DeleteProjectObjects(projectObjectId As Integer) As Integer
            DeleteProjectObjects = DataHelper.Execute("DELETE FROM Establishment WHERE ? IN (establishmentId, parentId) AND establishmentId NOT IN (SELECT establishmentId FROM Schedule WHERE establishmentId IS NOT NULL)", projectObjectId)
            DataHelper.Execute("DELETE FROM ProjectServices WHERE ProjectObjectId NOT IN (SELECT establishmentId FROM Establishment)")
        End Function

        ''' Deletes its inspections not completed; returns how many.
        Shared Function DeleteProjectObjectsInSchedule(projectObjectId As Integer) As Integer
            Return DataHelper.Execute("DELETE FROM Schedule WHERE establishmentId = ? AND status IS NOT 'Completed'", projectObjectId)
        End Function

        Shared Function GetTechnicoWiseObject(projectId As Integer, technicoId As Integer) As List(Of BLProjectObjects)
            Return GetProjectObjectsFilter(projectId, technicoId)
        End Function

        Shared Function GetTechnicoWiseGO(projectId As Integer, technicoId As Integer) As List(Of BLProjectObjects)
            Return Find("establishmentId IN (SELECT parentId FROM Establishment WHERE establishmentId" & Inspected & ")", projectId, technicoId)
        End Function

        ''' The object's report of the report type the object is given; 0 where none.
        Shared Function GetMaintRelatorioId(ProjectObjectid As Integer) As Integer
            Return CInt(If(DataHelper.Scalar("SELECT min(ProjectRelatorioId) FROM ProjectRelatorio r JOIN Establishment o ON establishmentId = ProjectObjectId WHERE ProjectObjectId = ? AND r.RelatorioTypeId = o.relatorioTypeId", ProjectObjectid), 0))
        End Function

        ''' Copies each of the client's objects, with its dynamic attributes, under the object establishmentId (0: the original's parent); False at the first id the client has no object of.
        Function CloneProjectObject(clientId As Integer, languageId As Integer, verticalId As Integer, projectObjectsIds As Long(), loginUserId As Integer, pEstablishmentId As Long) As Boolean
            For Each objectId In projectObjectsIds
                Dim copyId = Convert.ToInt64(DataHelper.Scalar("INSERT INTO Establishment (clientId, verticalId, entityId, establishmentCode, establishmentName, address, createdBy, countyId, naturezaId, parentId, objectTypeId, postalCode, email) " &
                    "SELECT clientId, verticalId, entityId, establishmentCode, establishmentName, address, ?, countyId, naturezaId, CASE WHEN ? = 0 THEN parentId ELSE ? END, objectTypeId, postalCode, email FROM Establishment WHERE establishmentId = ? AND clientId = ?; " &
                    "SELECT CASE WHEN changes() THEN last_insert_rowid() ELSE 0 END", loginUserId, pEstablishmentId, pEstablishmentId, objectId, clientId))
                If copyId = 0 Then Return False
                DataHelper.Execute("INSERT INTO DynamicAttributes (ClientId, VerticalId, ObjectId, AttributeName, AttributeValue, UpdatedBy) SELECT ClientId, VerticalId, ?, AttributeName, AttributeValue, ? FROM DynamicAttributes WHERE ObjectId = ? AND ClientId = ?", copyId, loginUserId, objectId, clientId)
            Next
            Return True
        End Function

        ''' An object of one of the client's projects, new while its id is 0; 0 where the project or object is not the client's, or its code is another object's of the project.
        Function SaveProjectObject(clientId As Integer, languageId As Integer, verticalId As Integer, loData As PI.Entity.ProjectObjects) As Integer
            If DataHelper.Scalar("SELECT NOT EXISTS (SELECT 1 FROM Entity WHERE entityId = ? AND clientId = ?) OR ? <> 0 AND NOT EXISTS (SELECT 1 FROM Establishment WHERE establishmentId = ? AND clientId = ?) " &
                "OR EXISTS (SELECT 1 FROM Establishment WHERE entityId = ? AND establishmentCode = ? AND establishmentId <> ?)", loData.entityId, clientId, loData.establishmentId, loData.establishmentId, clientId, loData.entityId, loData.establishmentCode, loData.establishmentId) = 1 Then Return 0
            loData.clientId = clientId : loData.verticalId = verticalId
            Return DataHelper.Save("Establishment", loData)
        End Function

        ''' It and the objects under it, with their services, unless inspected.
        Function DeleteProjectObject(id As Long) As Boolean
            Return DeleteProjectObjects(id) > 0
        End Function

        ''' Saves each object in the project and schedules its inspection; returns the inspections' ids. Where an object is not saved errorCode is RecordAlreadyExists.
        Function SaveMultipleProjectObjects(userId As Integer, clientId As Integer, languageId As Integer, verticalId As Integer, projectId As Integer, checklistId As Integer, requestTypeId As Integer, scheduleDate As Date, startTime As Date, endTime As Date, loPOData As List(Of PI.Entity.ProjectObjects), ByRef errorCode As String) As List(Of Integer)
            Dim scheduleIds As New List(Of Integer)
            For Each projectObject In loPOData
                projectObject.entityId = projectId
                Dim objectId = SaveProjectObject(clientId, languageId, verticalId, projectObject)
                If objectId = 0 Then errorCode = "RecordAlreadyExists" : Continue For
                scheduleIds.Add(DataHelper.Scalar("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, requestTypeId, scheduleDate, startTime, endTime, createdBy, status) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, 'Scheduled'); SELECT last_insert_rowid()",
                    clientId, verticalId, objectId, checklistId, requestTypeId, scheduleDate, startTime, endTime, userId))
            Next
            Return scheduleIds
        End Function

        ''' Returns the objects moved.
        Shared Function UpdateObjectLocation(pObjectId As Long, pLattitude As Double, pLongitude As Double) As Integer
            Return DataHelper.Execute("UPDATE Establishment SET Lattitude = ?, Longitude = ? WHERE establishmentId = ?", pLattitude, pLongitude, pObjectId)
        End Function

        ''' The object with each of its inspections (a row without one where it has none).
        Function GetProjectObjectDetails(objectID As Integer) As List(Of ProjectObjectDetails)
            Return DataHelper.Query(Of ProjectObjectDetails)("SELECT v.scheduleId, o.entityId AS ProjectId, entityName AS ProjectName, o.establishmentId AS ProjectObjectId, establishmentName AS ProjectObjectName, o.address, checklistName, technician, v.scheduleDate, v.status " &
                "FROM Establishment o LEFT JOIN Entity e ON e.entityId = o.entityId LEFT JOIN ScheduleView v ON v.establishmentId = o.establishmentId LEFT JOIN Checklist c ON c.checklistId = v.checklistId WHERE o.establishmentId = ? ORDER BY v.scheduleDate", objectID)
        End Function

        Function GetProjectIDByProjectObjectID(pProjectObjectID As Long) As Long
            Return Convert.ToInt64(If(DataHelper.Scalar("SELECT entityId FROM Establishment WHERE establishmentId = ?", pProjectObjectID), 0))
        End Function

        Shared Function GetProjectObjectForEdit(ProjectObjectId As Integer) As List(Of BLProjectObjects)
            Return DataHelper.Query(Of BLProjectObjects)("SELECT * FROM Establishment WHERE establishmentId = ?", ProjectObjectId)
        End Function
    End Class
End Namespace
