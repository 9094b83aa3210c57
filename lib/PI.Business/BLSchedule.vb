Imports PI.Entity.Transactions

Namespace PI.Business
    Public Class BLSchedule
        Public Function GetScheduleDetailsbyIdForTransactions(scheduleId As Long, clientId As Integer) As Schedule
            Return DataHelper.QueryFirst(Of Schedule)("SELECT * FROM Schedule WHERE scheduleId = ? AND clientId = ?", scheduleId, clientId)
        End Function

        Private Const Info = "SELECT v.*, v.entityId AS ProjectID, establishmentName, checklistName FROM ScheduleView v LEFT JOIN Establishment USING (establishmentId) LEFT JOIN Checklist USING (checklistId) WHERE "

        ''' A new inspection of the object, after inspection id; Nothing where none has that id.
        Function ReInspectionSchedule(loginUserId As Integer, scheduleId As Integer, scheduleDate As Date, startTime As Date, endTime As Date, inspectorId As Integer, checklistId As Integer, reInspectionComment As String, unusedText1 As String, unusedText2 As String, unusedText3 As String, unusedNumber As Integer) As TELTATRA.Business.CH_tblAgendamentor
            Return DataHelper.QueryFirst(Of TELTATRA.Business.CH_tblAgendamentor)("INSERT INTO Schedule (clientId, verticalId, establishmentId, productId, requestTypeId, parentScheduleId, scheduleDate, startTime, endTime, inspectorId, checklistId, createdBy, reInspectionComment) " &
                "SELECT clientId, verticalId, establishmentId, productId, requestTypeId, scheduleId, ?, ?, ?, ?, ?, ?, ? FROM Schedule WHERE scheduleId = ?; SELECT * FROM Schedule WHERE scheduleId = last_insert_rowid()", scheduleDate, startTime, endTime, inspectorId, checklistId, loginUserId, reInspectionComment, scheduleId)
        End Function

        ''' Dates the object's validity, then re-inspects it at that date and closes the inspection as asked; False where the client has no such inspection.
        Function CreateReInspection(userId As Integer, scheduleId As Integer, validityDate As Date?, startTime As Date?, endTime As Date?, inspectorId As Integer, serviceTypeId As Integer, establishmentId As Long, inspectorComments As String, isReinspection As Boolean, isCloseInspection As Boolean, mode As Integer, clientId As Integer) As Boolean
            If DataHelper.Execute("UPDATE Establishment SET validityDate = ? WHERE establishmentId = (SELECT establishmentId FROM Schedule WHERE scheduleId = ? AND clientId = ?)", validityDate, scheduleId, clientId) = 0 Then Return False
            If isReinspection Then DataHelper.Execute("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, productId, parentScheduleId, scheduleDate, startTime, endTime, inspectorId, createdBy, reInspectionComment, status) " &
                "SELECT clientId, verticalId, establishmentId, checklistId, ifnull(nullif(?, 0), productId), scheduleId, ?, ?, ?, ?, ?, ?, 'Scheduled' FROM Schedule WHERE scheduleId = ?", serviceTypeId, validityDate, startTime, endTime, inspectorId, userId, inspectorComments, scheduleId)
            If isCloseInspection Then DataHelper.Execute("UPDATE Schedule SET status = 'Completed' WHERE scheduleId = ?", scheduleId)
            Return True
        End Function

        ''' Sets on each inspection the values given (Nothing: kept); False where none changed.
        Function InspectionMassUpdate(scheduleIds As Long(), startDateTime As Date?, endDateTime As Date?, inspectorId As Integer?, checklistId As Integer?) As Boolean
            Return If(scheduleIds, {}).Sum(Function(id) DataHelper.Execute("UPDATE Schedule SET scheduleDate = ifnull(?, scheduleDate), startTime = ifnull(?, startTime), endTime = ifnull(?, endTime), inspectorId = ifnull(?, inspectorId), checklistId = ifnull(?, checklistId) WHERE scheduleId = ?",
                startDateTime, startDateTime, endDateTime, inspectorId, checklistId, id)) > 0
        End Function

        ''' Gives the inspection to the technician or object (column) at the times; False where the end is before the start.
        Private Shared Function Move(column As String, scheduleId As Integer, value As Integer, startDateTime As Date, endDateTime As Date) As Boolean
            Return endDateTime >= startDateTime AndAlso DataHelper.Execute("UPDATE Schedule SET " & column & " = ?, scheduleDate = ?, startTime = ?, endTime = ? WHERE scheduleId = ?", value, startDateTime, startDateTime, endDateTime, scheduleId) > 0
        End Function

        Function UpdateSchduleTiming(scheduleId As Integer, technicianId As Integer, startDateTime As Date, endDateTime As Date, userId As Integer) As Boolean
            Return Move("inspectorId", scheduleId, technicianId, startDateTime, endDateTime)
        End Function

        Function UpdateObjectandTiming(scheduleId As Integer, objectId As Integer, startDateTime As Date, endDateTime As Date, userId As Integer) As Boolean
            Return Move("establishmentId", scheduleId, objectId, startDateTime, endDateTime)
        End Function

        Function UnlockInspectionByScheduleID(scheduleId As Integer) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET LockedBy = NULL WHERE scheduleId = ?", scheduleId) > 0
        End Function

        Function UpdateAgendamentorPinColorCode(scheduleId As Integer, pinColorCode As String) As Boolean
            Return DataHelper.Execute("UPDATE Schedule SET PinColorCode = ? WHERE scheduleId = ?", pinColorCode, scheduleId) > 0
        End Function

        ''' The project's inspections not closed yet get today as their closed date.
        Function UpdateClosedDateforAgendamentors(projectId As Long) As Integer
            Return DataHelper.Execute("UPDATE Schedule SET ClosedDate = ? WHERE ClosedDate IS NULL AND establishmentId IN (SELECT establishmentId FROM Establishment WHERE entityId = ?)", TELTATRA.Business.BaseBusiness.GetCurrentDateTime(), projectId)
        End Function

        Function GetQuickInspectionInfo(id As Integer) As TELTATRA.Business.QuickInspectionInfo
            Return DataHelper.QueryFirst(Of TELTATRA.Business.QuickInspectionInfo)(Info & "scheduleId = ?", id)
        End Function

        ''' The client's inspections without a date.
        Function GetUnscheduledInspectionList(clientId As Long) As List(Of TELTATRA.Business.UnscheduleInspection)
            Return DataHelper.Query(Of TELTATRA.Business.UnscheduleInspection)(Info & "v.clientId = ? AND scheduleDate IS NULL", clientId)
        End Function
    End Class
End Namespace
