Imports PI.Entity.Transactions

Namespace PI.Business
    Public Class BLProjectBasics
        Function GetProjectbyId(projectId As Integer, clientId As Integer) As PI.Entity.ProjectBasics
            Return DataHelper.QueryFirst(Of PI.Entity.ProjectBasics)("SELECT * FROM Entity WHERE entityId = ? AND clientId = ?", projectId, clientId)
        End Function

        ''' Schedules an inspection of one of the client's objects.
        Public Function SaveQuickInspection(userId As Integer, clientId As Integer, languageId As Integer, verticalId As Integer, inspection As InspectionDetails) As ServiceResult
            If DataHelper.Scalar("SELECT establishmentId FROM Establishment WHERE establishmentId = ? AND clientId = ?", inspection.establishmentId, clientId) Is Nothing Then
                Return New ServiceResult With {.status = False, .message = "Object not found"}
            End If
            Dim scheduleId As Long = DataHelper.Scalar("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, inspectorId, scheduleCode, scheduleDate, status, createdBy) VALUES (?, ?, ?, ?, ?, ?, ?, 'Scheduled', ?); SELECT last_insert_rowid()",
                                                       clientId, verticalId, inspection.establishmentId, inspection.checklistId, inspection.inspectorId, inspection.scheduleCode, inspection.scheduleDate, userId)
            Return New ServiceResult With {.status = True, .message = "Inspection saved", .id = scheduleId}
        End Function

        ''' The project of the client's object; one without joins a new project made from the data. 0: no such object.
        Function SaveQuickProject(clientId As Integer, languageId As Integer, verticalId As Integer, project As PI.Entity.ProjectBasics, projectObjects As Object, establishmentId As Long) As Long
            Dim projectId = DataHelper.Scalar("SELECT ifnull(entityId, 0) FROM Establishment WHERE establishmentId = ? AND clientId = ?", establishmentId, clientId)
            If projectId Is Nothing OrElse projectId > 0 Then Return Convert.ToInt64(projectId)
            project.clientId = clientId
            projectId = DataHelper.Insert("Entity", project)
            DataHelper.Execute("UPDATE Entity SET verticalId = ? WHERE entityId = ?; UPDATE Establishment SET entityId = ? WHERE establishmentId = ?", verticalId, projectId, projectId, establishmentId)
            Return projectId
        End Function
    End Class
End Namespace
