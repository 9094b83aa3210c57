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

        ''' The mail template of the type (EmailType code) for the inspection's product, else for any product.
        Private Shared Function InspectionTemplate(scheduleId As Long, templateCode As String) As BLEmailTemplate
            Return DataHelper.QueryFirst(Of BLEmailTemplate)("SELECT t.* FROM EmailTemplate t JOIN EmailType y ON y.EmailTypeId = t.EmailTypeId JOIN Schedule s ON s.scheduleId = ? WHERE y.Code = ? AND ifnull(t.ProductId, 0) IN (0, s.productId) ORDER BY t.ProductId DESC", scheduleId, templateCode)
        End Function

        ''' Mails the template to the inspection's entity; False where there is no template or address.
        Function SendEmail(scheduleId As Long, templateCode As String) As Boolean?
            Dim template = InspectionTemplate(scheduleId, templateCode)
            Dim address = Convert.ToString(DataHelper.Scalar("SELECT e.email FROM Schedule JOIN Establishment o USING (establishmentId) JOIN Entity e ON e.entityId = o.entityId WHERE scheduleId = ?", scheduleId))
            If template Is Nothing OrElse address = "" Then Return False
            TELTATRA.Business.BaseBusiness.SendMail(address, template.Subject, template.Body)
            Return True
        End Function

        ''' Notifies the technician of the inspection with the template (a Notifications row and a push); False where there is no template.
        Function SendNotifications(scheduleId As Long, technicianId As Integer, userId As Long, templateCode As String) As Boolean
            Dim template = InspectionTemplate(scheduleId, templateCode)
            If template Is Nothing Then Return False
            DataHelper.Execute("INSERT INTO Notifications (ClientId, VerticalId, UserId, Title, Message, CreatedDate) SELECT clientId, verticalId, ?, ?, ?, ? FROM Schedule WHERE scheduleId = ?", technicianId, template.Subject, template.Body, TELTATRA.Business.BaseBusiness.GetCurrentDateTime(), scheduleId)
            Call New BLNotifications().PushNotificationInternalTables(technicianId, template.Subject)
            Return True
        End Function

        ''' The technician takes the client's inspection that has no date yet: it is his, scheduled now. Nothing where the client has no such inspection.
        Function UpdateUnScheduledStatus(clientId As Integer, scheduleId As Integer, technicoId As Integer) As PI.Entity.Schedule
            DataHelper.Execute("UPDATE Schedule SET inspectorId = ?, scheduleDate = ?, status = 'Scheduled' WHERE scheduleId = ? AND clientId = ? AND scheduleDate IS NULL", technicoId, TELTATRA.Business.BaseBusiness.GetCurrentDateTime(), scheduleId, clientId)
            Return DataHelper.QueryFirst(Of PI.Entity.Schedule)("SELECT * FROM Schedule WHERE scheduleId = ? AND clientId = ?", scheduleId, clientId)
        End Function

        Function GetSchedulebyId(id As Long, clientId As Integer) As PI.Entity.Schedule
            Return DataHelper.QueryFirst(Of PI.Entity.Schedule)("SELECT * FROM Schedule WHERE scheduleId = ? AND clientId = ?", id, clientId)
        End Function

        ''' An inspection of one of the client's objects, new (Scheduled) while its id is 0; 0 where the object or inspection is not the client's. code gets its code, made from its id where it has none.
        Function SaveSchedule(clientId As Integer, languageId As Integer, verticalId As Integer, loData As PI.Entity.Schedule, ByRef code As String) As Integer
            If DataHelper.Scalar("SELECT count(*) FROM Establishment WHERE establishmentId = ? AND clientId = ?", loData.establishmentId, clientId) = 0 OrElse
                loData.scheduleId <> 0 AndAlso GetSchedulebyId(loData.scheduleId, clientId) Is Nothing Then Return 0
            loData.clientId = clientId : loData.verticalId = verticalId
            loData.status = If(loData.status, "Scheduled")
            Dim scheduleId = DataHelper.Save("Schedule", loData)
            code = DataHelper.Scalar("UPDATE Schedule SET scheduleCode = ifnull(nullif(scheduleCode, ''), ?) WHERE scheduleId = ?; SELECT scheduleCode FROM Schedule WHERE scheduleId = ?", "INS" & scheduleId, scheduleId, scheduleId)
            Return scheduleId
        End Function

        ''' True where an active activity of the inspection or of its sub-inspections is disagreed.
        Function IsDisagreeInspection(clientId As Integer, parentScheduleId As Integer) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM BPMActivity a JOIN Schedule s ON s.scheduleId = a.ScheduleId WHERE s.clientId = ? AND ? IN (s.scheduleId, s.parentScheduleId) AND a.Disagree = 1 AND a.IsActive = 1", clientId, parentScheduleId) > 0
        End Function
    End Class
End Namespace
