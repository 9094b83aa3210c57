Namespace TELTATRA.Business
    Public Class LiteSchedule
        Inherits CHLiteProjects

        Shared Function GetSchedule(projectId As Integer, objectId As Integer, pChecklistId As Integer, pScheduleId As Integer, code As String) As List(Of LiteSchedule)
            ' Each id filter is skipped when 0, and a null or empty code skips the code filter.
            ' The filters are appended straight after the shared Inspections fragment.
            Return DataHelper.Query(Of LiteSchedule)("SELECT *" & Inspections & "? IN (0, entityId) AND ? IN (0, establishmentId) AND ? IN (0, checklistId) AND ? IN (0, scheduleId) AND IFNULL(?, '') IN ('', scheduleCode)", projectId, objectId, pChecklistId, pScheduleId, code)
        End Function
    End Class
End Namespace
