Namespace TELTATRA.Business
    ''' An inspection with its project, object, checklist and technician.
    Public Class InspectionInfo
        Property scheduleId As Long
        Property scheduleCode As String
        Property scheduleDate As Date?
        Property status As String
        Property productId As Integer
        Property entityId As Long
        Property entityName As String
        Property establishmentId As Long
        Property establishmentName As String
        Property checklistId As Long
        Property checklistName As String
        Property inspectorId As Long
        Property technician As String

        ''' Nothing where no inspection has the id.
        Function GetInspectionInfoByScheduleId(pScheduleId As Integer) As InspectionInfo
            ' The query uses only the argument, not this instance's properties, so any
            ' InspectionInfo can serve as the caller. The first row found is returned.
            Return BLAgendamentor.Find(Of InspectionInfo)("scheduleId = ?", pScheduleId).FirstOrDefault()
        End Function
    End Class
End Namespace
