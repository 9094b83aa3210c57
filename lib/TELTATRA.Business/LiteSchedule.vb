Namespace TELTATRA.Business
    Public Class LiteSchedule
        Inherits CHLiteProjects

        Shared Function GetSchedule(proj As Integer, obj As Integer, list As Integer, id As Integer, code As String) As List(Of LiteSchedule)
            Return DataHelper.Query(Of LiteSchedule)("SELECT *" & Inspections & "? IN (0, entityId) AND ? IN (0, establishmentId) AND ? IN (0, checklistId) AND ? IN (0, scheduleId) AND IFNULL(?, '') IN ('', scheduleCode)", proj, obj, list, id, code)
        End Function
    End Class
End Namespace
