Namespace TELTATRA.Business
    Partial Public Class BLProjectObjects
        ''' Returns the objects moved.
        Shared Function UpdateObjectLocation(pObjectId As Long, pLattitude As Double, pLongitude As Double) As Integer
            Return DataHelper.Execute("UPDATE Establishment SET Lattitude = ?, Longitude = ? WHERE establishmentId = ?", pLattitude, pLongitude, pObjectId)
        End Function

        ''' The object with each of its inspections (a row without one where it has none).
        Function GetProjectObjectDetails(objectID As Integer) As List(Of ProjectObjectDetails)
            Return DataHelper.Query(Of ProjectObjectDetails)("SELECT v.scheduleId, o.entityId AS ProjectId, entityName AS ProjectName, o.establishmentId AS ProjectObjectId, establishmentName AS ProjectObjectName, o.address, checklistName, technician, v.scheduleDate, v.status " &
                "FROM Establishment o LEFT JOIN Entity e ON e.entityId = o.entityId LEFT JOIN ScheduleView v ON v.establishmentId = o.establishmentId LEFT JOIN Checklist c ON c.checklistId = v.checklistId WHERE o.establishmentId = ? ORDER BY v.scheduleDate", objectID)
        End Function
    End Class
End Namespace
