Imports PI.Entity.Transactions

Namespace PI.Business
    Public Class BLProjectBasics
        ''' Schedules an inspection of one of the client's objects.
        Public Function SaveQuickInspection(userId As Integer, clientId As Integer, languageId As Integer, verticalId As Integer, inspection As InspectionDetails) As ServiceResult
            If DataHelper.Scalar("SELECT establishmentId FROM Establishment WHERE establishmentId = ? AND clientId = ?", inspection.establishmentId, clientId) Is Nothing Then
                Return New ServiceResult With {.status = False, .message = "Object not found"}
            End If
            Dim scheduleId As Long = DataHelper.Scalar("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, inspectorId, scheduleCode, scheduleDate, status, createdBy) VALUES (?, ?, ?, ?, ?, ?, ?, 'Scheduled', ?); SELECT last_insert_rowid()",
                                                       clientId, verticalId, inspection.establishmentId, inspection.checklistId, inspection.inspectorId, inspection.scheduleCode, inspection.scheduleDate, userId)
            Return New ServiceResult With {.status = True, .message = "Inspection saved", .id = scheduleId}
        End Function
    End Class
End Namespace
