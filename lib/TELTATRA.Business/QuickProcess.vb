Namespace TELTATRA.Business
    Partial Public Class QuickProcess
        Property dbProjectId As Long
        Property dbEstablishmentID As Long
        Property dbChecklistId As Integer
        Property dbProductId As Integer
        Property dbTechnicianId As Integer
        Property dbStartTime As Date?
        Property dbEndTime As Date?

        ''' Code: year/id. Returns an error per item not scheduled.
        Function CreateQuickSchedule(quickSchedules As List(Of QuickProcess), dateFormat As String, scheduleIds As List(Of String)) As List(Of String)
            Dim errors As New List(Of String)
            For Each item In quickSchedules
                If item.dbEndTime < item.dbStartTime Then errors.Add(item.dbEstablishmentID & ": ends " & item.dbEndTime.Value.ToString(dateFormat)) : Continue For
                Dim scheduleId = DataHelper.Scalar("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, productId, inspectorId, scheduleDate, startTime, endTime, status) SELECT clientId, verticalId, establishmentId, ?, ?, ?, ?, ?, ?, 'Scheduled' " &
                    "FROM Establishment WHERE establishmentId = ? AND entityId = ?; UPDATE Schedule SET scheduleCode = strftime('%Y') || '/' || scheduleId WHERE scheduleId = last_insert_rowid(); SELECT last_insert_rowid()",
                    item.dbChecklistId, item.dbProductId, item.dbTechnicianId, item.dbStartTime, item.dbStartTime, item.dbEndTime, item.dbEstablishmentID, item.dbProjectId)
                If scheduleId = 0 Then errors.Add(item.dbEstablishmentID & ": not found") Else scheduleIds.Add(scheduleId.ToString())
            Next
            Return errors
        End Function
    End Class
End Namespace
