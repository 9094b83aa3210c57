Namespace TELTATRA.Business
    Public Class ScheduledProjects
        Property ScheduleId As Long
        Property ProjectId As Long
        Property ProjectObjectId As Long
        Property ProductId As Integer
        Property ChecklistId As Long
        Property TechnicoId As Long

        Function GetProjectKeyInfo(pScheduleId As Long) As ScheduledProjects
            Return DataHelper.QueryFirst(Of ScheduledProjects)("SELECT scheduleId, entityId AS ProjectId, establishmentId AS ProjectObjectId, productId, checklistId, inspectorId AS TechnicoId FROM ScheduleView WHERE scheduleId = ?", pScheduleId)
        End Function
    End Class
End Namespace
