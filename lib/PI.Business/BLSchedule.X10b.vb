Namespace PI.Business
    Partial Public Class BLSchedule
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
    End Class
End Namespace
