Namespace TELTATRA.Business
    Public Class ScheduledProjects
        Property ScheduleId As Long
        Property ProjectId As Long
        Property ProjectObjectId As Long
        Property ProductId As Integer
        Property ChecklistId As Long
        Property TechnicoId As Long

        Function GetProjectKeyInfo(pScheduleId As Long) As ScheduledProjects
            ' Fills only the six key fields, renaming ScheduleView's entityId, establishmentId and
            ' inspectorId to this class's names; the display fields below keep their defaults
            ' here.
            Return DataHelper.QueryFirst(Of ScheduledProjects)("SELECT scheduleId, entityId AS ProjectId, establishmentId AS ProjectObjectId, productId, checklistId, inspectorId AS TechnicoId FROM ScheduleView WHERE scheduleId = ?", pScheduleId)
        End Function

        ''' <summary>
        ''' Display fields, which GetProjectKeyInfo does not select; ScheduleDate may be Nothing.
        ''' </summary>
        Property ScheduleCode As String
        Property ScheduleDate As Date?
        Property Status As String
        ''' 1 scheduled, 2 reopened, 3 completed, 4 cancelled.
        Property StatusId As Integer
        Property ProjectName As String
        Property ObjectCode As String
        Property ObjectName As String
        Property ChecklistName As String
        Property TechnicoName As String
    End Class
End Namespace
