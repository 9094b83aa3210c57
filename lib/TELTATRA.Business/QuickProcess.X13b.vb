Namespace TELTATRA.Business
    Partial Public Class QuickProcess
        ''' An inspection for the signed-in technician of the entity's first object; where pEntityId is 0 a new entity and object named pEntityName are made. scheduleId gets its id.
        Function CreateScheduleFromMobile(pEntityId As Integer, pEntityName As String, pLoginUserId As Integer, pCheckListId As Integer, pScheduleDate As Date, ReferenceNumber As String, ByRef scheduleId As Long, pMsg As String) As Long
            If pEntityId = 0 Then pEntityId = DataHelper.Scalar("INSERT INTO Entity (clientId, verticalId, entityName, createdBy) SELECT clientId, verticalId, ?, UserId FROM Users WHERE UserId = ?; SELECT last_insert_rowid()", pEntityName, pLoginUserId)
            Dim objectId = If(DataHelper.Scalar("SELECT min(establishmentId) FROM Establishment WHERE entityId = ?", pEntityId),
                DataHelper.Scalar("INSERT INTO Establishment (clientId, verticalId, entityId, establishmentName, createdBy) SELECT clientId, verticalId, entityId, entityName, ? FROM Entity WHERE entityId = ?; SELECT last_insert_rowid()", pLoginUserId, pEntityId))
            scheduleId = DataHelper.Scalar("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, inspectorId, scheduleDate, scheduleCode, status, Observation, createdBy) SELECT clientId, verticalId, establishmentId, ?, ?, ?, ?, 'Scheduled', ?, ? FROM Establishment WHERE establishmentId = ?; SELECT last_insert_rowid()",
                pCheckListId, pLoginUserId, pScheduleDate, ReferenceNumber, pMsg, pLoginUserId, objectId)
            Return scheduleId
        End Function
    End Class
End Namespace
