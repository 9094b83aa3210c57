Namespace TELTATRA.Business
    ''' An open inspection (service) with its product and checklist.
    Public Class BLServiceInfo
        Property scheduleId As Long
        Property establishmentId As Long
        Property productId As Long
        Property serviceName As String
        Property checklistId As Long
        Property checklistName As String

        ''' The technician's open inspections of the project's objects in the group object (or of the group object itself).
        Shared Function CHL_GetServicesForExecution(Gobjectid As Integer, TechnicoId As Integer, Projectid As Integer) As List(Of BLServiceInfo)
            Return DataHelper.Query(Of BLServiceInfo)("SELECT s.*, p.Description AS serviceName, checklistName FROM Schedule s JOIN Establishment o USING (establishmentId) LEFT JOIN PIServiceTypes p ON p.PIServiceTypesId = s.productId LEFT JOIN Checklist USING (checklistId) " &
                "WHERE ? IN (o.parentId, o.establishmentId) AND inspectorId = ? AND o.entityId = ? AND status IS NOT 'Completed' ORDER BY scheduleId", Gobjectid, TechnicoId, Projectid)
        End Function
    End Class
End Namespace
