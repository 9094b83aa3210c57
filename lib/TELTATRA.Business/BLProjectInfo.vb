Namespace TELTATRA.Business
    ''' A technician's objects of a project, by group object.
    Public Class BLProjectInfo
        ''' <summary>
        ''' Returns the project's group objects that are the parent of at least one object with an
        ''' open inspection; Technicoid 0 matches any technician.
        ''' </summary>
        Shared Function GetGoObjects(projectid As Integer, Technicoid As Long) As List(Of BLProjectObjects)
            Return BLProjectObjects.Find("establishmentId IN (SELECT parentId FROM Establishment WHERE establishmentId" & BLProjectObjects.Inspected & ")", projectid, Technicoid)
        End Function

        Shared Function Getobjects(projectid As Integer, gObjectID As Integer, Technicoid As Long) As List(Of BLProjectObjects)
            ' The values fill the placeholders in order: the project for Find's entityId, then the
            ' parentId, then the technician for Inspected.
            Return BLProjectObjects.Find("parentId = ? AND establishmentId" & BLProjectObjects.Inspected, projectid, gObjectID, Technicoid)
        End Function
    End Class
End Namespace
