Imports PI.Entity.Transactions

Namespace PI.Business
    Public Class BLSchedule
        Public Function GetScheduleDetailsbyIdForTransactions(scheduleId As Long, clientId As Integer) As Schedule
            Return DataHelper.QueryFirst(Of Schedule)("SELECT * FROM Schedule WHERE scheduleId = ? AND clientId = ?", scheduleId, clientId)
        End Function

        Private Const Info = "SELECT v.*, establishmentName, checklistName FROM ScheduleView v LEFT JOIN Establishment USING (establishmentId) LEFT JOIN Checklist USING (checklistId) WHERE "

        ''' A new inspection of the object, after inspection id; Nothing where none has that id.
        Function ReInspectionSchedule(user As Integer, id As Integer, day As Date, start As Date, finish As Date, inspector As Integer, list As Integer, comment As String, a As String, b As String, c As String, d As Integer) As TELTATRA.Business.CH_tblAgendamentor
            Return DataHelper.QueryFirst(Of TELTATRA.Business.CH_tblAgendamentor)("INSERT INTO Schedule (clientId, verticalId, establishmentId, productId, requestTypeId, parentScheduleId, scheduleDate, startTime, endTime, inspectorId, checklistId, createdBy, reInspectionComment) " &
                "SELECT clientId, verticalId, establishmentId, productId, requestTypeId, scheduleId, ?, ?, ?, ?, ?, ?, ? FROM Schedule WHERE scheduleId = ?; SELECT * FROM Schedule WHERE scheduleId = last_insert_rowid()", day, start, finish, inspector, list, user, comment, id)
        End Function

        ''' Sets on each inspection the values given (Nothing: kept); False where none changed.
        Function InspectionMassUpdate(ids As Long(), start As Date?, finish As Date?, inspector As Integer?, list As Integer?) As Boolean
            Return If(ids, {}).Sum(Function(id) DataHelper.Execute("UPDATE Schedule SET scheduleDate = ifnull(?, scheduleDate), startTime = ifnull(?, startTime), endTime = ifnull(?, endTime), inspectorId = ifnull(?, inspectorId), checklistId = ifnull(?, checklistId) WHERE scheduleId = ?",
                start, start, finish, inspector, list, id)) > 0
        End Function

        ''' Gives the inspection to the technician or object (column) at the times; False where the end is before the start.
        Private Shared Function Move(column As String, id As Integer, value As Integer, start As Date, finish As Date) As Boolean
            Return finish >= start AndAlso DataHelper.Execute("UPDATE Schedule SET " & column & " = ?, scheduleDate = ?, startTime = ?, endTime = ? WHERE scheduleId = ?", value, start, start, finish, id) > 0
        End Function

        Function UpdateSchduleTiming(id As Integer, technician As Integer, start As Date, finish As Date, user As Integer) As Boolean
            Return Move("inspectorId", id, technician, start, finish)
        End Function

        Function UpdateObjectandTiming(id As Integer, obj As Integer, start As Date, finish As Date, user As Integer) As Boolean
            Return Move("establishmentId", id, obj, start, finish)
        End Function

        Function GetQuickInspectionInfo(id As Integer) As TELTATRA.Business.QuickInspectionInfo
            Return DataHelper.QueryFirst(Of TELTATRA.Business.QuickInspectionInfo)(Info & "scheduleId = ?", id)
        End Function

        ''' The client's inspections without a date.
        Function GetUnscheduledInspectionList(client As Long) As List(Of TELTATRA.Business.UnscheduleInspection)
            Return DataHelper.Query(Of TELTATRA.Business.UnscheduleInspection)(Info & "v.clientId = ? AND scheduleDate IS NULL", client)
        End Function
    End Class
End Namespace
