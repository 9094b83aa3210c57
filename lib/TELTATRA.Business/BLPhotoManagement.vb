Namespace TELTATRA.Business
    Public Class BLPhotoManagement
        Inherits ConfigRecord(Of BLPhotoManagement)
        Property PhotoManagementId As Long
        Property ProjectServiceExecutionId As Long
        Property AgendamentorId As Long
        Property ProjectServiceId As Long
        Property ElementId As Long
        Property ZonaId As Long
        Property PhotoAttachement As String

        ''' Execution, inspection, project service, element and zona, each where not 0.
        Friend Const Place = "? IN (0, ProjectServiceExecutionId) AND ? IN (0, AgendamentorId) AND ? IN (0, ProjectServiceId) AND ? IN (0, ElementId) AND ? IN (0, ZonaId)"

        Shared Function GetPhotosServices(pServiceExecutionId As Integer, pAgendamentorId As Integer, pProjectServiceID As Integer, pElementId As Integer, pZonaID As Integer) As List(Of BLPhotoManagement)
            Return Rows(Place, pServiceExecutionId, pAgendamentorId, pProjectServiceID, pElementId, pZonaID)
        End Function

        Shared Function CheckPhotosDuplicate(pPhotoAttachement As String, pServiceExecutionId As Integer, pAgendamentorId As Integer, pProjectServiceID As Integer, pElementId As Integer, pZonaID As Integer) As Integer
            Return Rows("PhotoAttachement = ? AND " & Place, pPhotoAttachement, pServiceExecutionId, pAgendamentorId, pProjectServiceID, pElementId, pZonaID).Count
        End Function

        Shared Function DeletePhotoServiceweb(pPhotoAttacementPath As String) As Integer
            Return DataHelper.Execute("DELETE FROM PhotoManagement WHERE PhotoAttachement = ?", pPhotoAttacementPath)
        End Function

        Shared Function InsertPhotoNamesWeb(pPhotoManagement As List(Of BLPhotoManagement)) As Integer
            Return pPhotoManagement.Sum(Function(photo) InsertUnless(photo, "PhotoAttachement = ? AND " & Place, photo.PhotoAttachement, photo.ProjectServiceExecutionId, photo.AgendamentorId, photo.ProjectServiceId, photo.ElementId, photo.ZonaId))
        End Function
    End Class
End Namespace
