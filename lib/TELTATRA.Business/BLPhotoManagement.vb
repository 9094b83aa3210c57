Namespace TELTATRA.Business
    ''' A photo taken for a project object and service (checklist) in an inspection.
    Public Class BLPhotoManagement
        Inherits ConfigRecord(Of BLPhotoManagement)
        Property PhotoManagementId As Long
        Property ProjectServiceExecutionId As Long
        Property AgendamentorId As Long
        Property ProjectServiceId As Long
        Property ElementId As Long
        Property ZonaId As Long
        Property PhotoAttachement As String
        Property ProjectId As Long
        Property ProjectObjectId As Long
        Property ServiceId As Long
        Property PhotoName As String
        Property Description As String

        ''' Execution, inspection, project service, element and zona, each where not 0.
        Friend Const Place = "? IN (0, ProjectServiceExecutionId) AND ? IN (0, AgendamentorId) AND ? IN (0, ProjectServiceId) AND ? IN (0, ElementId) AND ? IN (0, ZonaId)"

        ''' <summary>
        ''' Each id of 0 acts as a wildcard through Place. Example: (12, 0, 0, 0, 0) returns every
        ''' photo of execution 12, whatever its inspection, service, element or zona.
        ''' </summary>
        Shared Function GetPhotosServices(pServiceExecutionId As Integer, pAgendamentorId As Integer, pProjectServiceID As Integer, pElementId As Integer, pZonaID As Integer) As List(Of BLPhotoManagement)
            Return Rows(Place, pServiceExecutionId, pAgendamentorId, pProjectServiceID, pElementId, pZonaID)
        End Function

        Shared Function CheckPhotosDuplicate(pPhotoAttachement As String, pServiceExecutionId As Integer, pAgendamentorId As Integer, pProjectServiceID As Integer, pElementId As Integer, pZonaID As Integer) As Integer
            ' Counts the photos with that attachment in that place by loading them through this
            ' class's Rows.
            Return Rows("PhotoAttachement = ? AND " & Place, pPhotoAttachement, pServiceExecutionId, pAgendamentorId, pProjectServiceID, pElementId, pZonaID).Count
        End Function

        Shared Function DeletePhotoServiceweb(pPhotoAttacementPath As String) As Integer
            ' Removes every row with that path, whatever its place, and returns the count from
            ' Execute.
            Return DataHelper.Execute("DELETE FROM PhotoManagement WHERE PhotoAttachement = ?", pPhotoAttacementPath)
        End Function

        Shared Function InsertPhotoNamesWeb(pPhotoManagement As List(Of BLPhotoManagement)) As Integer
            ' Each photo is checked against its own attachment and place, and the results of
            ' InsertUnless are summed; an empty list gives 0. A 0 among a photo's ids is a
            ' wildcard here too, so a photo with ZonaId 0 matches a stored one with the same path
            ' in any zona.
            Return pPhotoManagement.Sum(Function(photo) InsertUnless(photo, "PhotoAttachement = ? AND " & Place, photo.PhotoAttachement, photo.ProjectServiceExecutionId, photo.AgendamentorId, photo.ProjectServiceId, photo.ElementId, photo.ZonaId))
        End Function

        ''' <summary>
        ''' Shadows the inherited Rows so every query in this class uses this ordering; the where
        ''' text must hold no ORDER BY of its own, because one is appended after it.
        ''' </summary>
        Private Shared Shadows Function Rows(where As String, ParamArray values As Object()) As List(Of BLPhotoManagement)
            Return DataHelper.Query(Of BLPhotoManagement)("SELECT * FROM PhotoManagement WHERE " & where & " ORDER BY ProjectObjectId, ServiceId, PhotoManagementId", values)
        End Function

        ''' ProjectObjectId 0: the whole project's.
        Shared Function GetPhotosForRelatorio(ProjectId As Integer, ProjectObjectId As Integer) As List(Of BLPhotoManagement)
            ' Example: (7, 0) gives every photo of project 7; (7, 3) gives only those of object 3.
            Return Rows("ProjectId = ? AND ? IN (0, ProjectObjectId)", ProjectId, ProjectObjectId)
        End Function

        ''' The object's photos of the services mapped to the subtemplate.
        Shared Function GetPhotosForRelatorioService(ProjectId As Integer, ProjectObjectId As Integer, SubTemplateId As Integer) As List(Of BLPhotoManagement)
            ' Here ProjectObjectId is not a wildcard: 0 matches only photos stored with 0.
            Return Rows("ProjectId = ? AND ProjectObjectId = ? AND ServiceId IN (SELECT ServiceId FROM SubTemplateMapping WHERE RelatorioSubTemplateId = ?)", ProjectId, ProjectObjectId, SubTemplateId)
        End Function

        Shared Function GetPhotosForRelatorioServiceAncWise(ProjectId As Integer, objectId As List(Of Integer), serviceId As List(Of Integer)) As List(Of BLPhotoManagement)
            ' Each list goes in as one parameter that json_each expands into rows, so
            ' BLEmployeeBasics.Ids must produce a JSON array, and a list of any length fits.
            Return Rows("ProjectId = ? AND ProjectObjectId IN (SELECT value FROM json_each(?)) AND ServiceId IN (SELECT value FROM json_each(?))", ProjectId, BLEmployeeBasics.Ids(objectId), BLEmployeeBasics.Ids(serviceId))
        End Function
    End Class
End Namespace
