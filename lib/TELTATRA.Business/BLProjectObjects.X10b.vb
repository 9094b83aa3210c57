Namespace TELTATRA.Business
    Partial Public Class BLProjectObjects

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
    End Class

    Partial Public Class BLProjectServices
        ''' A service of one of the client's objects, once per object and checklist; 0 otherwise.
        Function SaveProjectService(clientId As Integer, languageId As Integer, verticalId As Integer, loData As PI.Entity.ProjectServices) As Integer
            If DataHelper.Scalar("SELECT count(*) FROM Establishment WHERE establishmentId = ? AND clientId = ?", loData.ProjectObjectId, clientId) = 0 OrElse CountOthers(loData.ProjectServicesId, Duplicate, loData.ServiceId, loData.ProjectObjectId) > 0 Then Return 0
            Return DataHelper.Save("ProjectServices", loData)
        End Function
    End Class
End Namespace
