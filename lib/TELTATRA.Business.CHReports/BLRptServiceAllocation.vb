Namespace TELTATRA.Business.CHReports
    Public Class BLRptServiceAllocation
        Property AgendamentorId As Long
        Property TechnicoId As Long
        Property ProjectObjectId As Long
        Property ProjectObjectName As String
        Property ScheduleDate As Date?
        Property Carga As Decimal

        Private Shared Function Allocations(technico As String, source As String, pTechnicoId As Integer, pAgendamentorId As Integer, pProjectObjectId As Integer) As List(Of BLRptServiceAllocation)
            Return DataHelper.Query(Of BLRptServiceAllocation)("SELECT scheduleId AS AgendamentorId, " & technico & " AS TechnicoId, establishmentId AS ProjectObjectId, establishmentName AS ProjectObjectName, " & source &
                " JOIN Establishment USING (establishmentId) WHERE ? IN (0, " & technico & ") AND ? IN (0, scheduleId) AND ? IN (0, establishmentId) ORDER BY 5", pTechnicoId, pAgendamentorId, pProjectObjectId)
        End Function

        ''' The timings booked on the inspections.
        Shared Function GetAgentorServiceDetails(pTechnicoId As Integer, pAgendamentorId As Integer, pProjectObjectId As Integer) As List(Of BLRptServiceAllocation)
            Return Allocations("t.TechnicoId", "t.ScheduleDate, t.Carga FROM AgendamentorTimings t JOIN Schedule ON scheduleId = AgendamentorId", pTechnicoId, pAgendamentorId, pProjectObjectId)
        End Function

        ''' The inspections with their inspector and their checklist's Carga.
        Shared Function GetAgendamentorServiceDetailsForPI(pTechnicoId As Integer, pAgendamentorId As Integer, pProjectObjectId As Integer) As List(Of BLRptServiceAllocation)
            Return Allocations("inspectorId", "scheduleDate, Carga FROM Schedule LEFT JOIN Checklist USING (checklistId)", pTechnicoId, pAgendamentorId, pProjectObjectId)
        End Function
    End Class
End Namespace
