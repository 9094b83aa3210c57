Namespace TELTATRA.Business
    Partial Public Class BLAgendamentor
        ''' The other inspections of the project service's object and checklist.
        Function GetProjectObjectSchedules(projectServiceId As Integer, currentScheduleId As Integer) As List(Of LookupData)
            Return DataHelper.Query(Of LookupData)("SELECT scheduleId AS Id, scheduleCode AS Name FROM Schedule s JOIN ProjectServices p ON p.ProjectObjectId = s.establishmentId AND p.ServiceId = s.checklistId WHERE p.ProjectServicesId = ? AND s.scheduleId <> ? ORDER BY s.scheduleDate, s.scheduleId",
                projectServiceId, currentScheduleId)
        End Function

        ''' Times the inspection (dated at the start), given to technicoId where not 0; False where the end is before the start or no inspection has the id.
        Function UpdateScheduleTime(scheduleId As Integer, startTime As Date, endTime As Date, technicoId As Integer, loginUserId As Integer) As Boolean
            Return endTime >= startTime AndAlso DataHelper.Execute("UPDATE Schedule SET scheduleDate = ?, startTime = ?, endTime = ?, inspectorId = coalesce(nullif(?, 0), inspectorId), UpdatedBy = ? WHERE scheduleId = ?",
                startTime, startTime, endTime, technicoId, loginUserId, scheduleId) > 0
        End Function
    End Class
End Namespace
