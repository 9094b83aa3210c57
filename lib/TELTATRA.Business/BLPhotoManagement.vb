Namespace TELTATRA.Business
    ''' A photo taken for a project object and service (checklist) in an inspection.
    Public Class BLPhotoManagement
        Property PhotoManagementId As Long
        Property ProjectId As Long
        Property ProjectObjectId As Long
        Property ServiceId As Long
        Property AgendamentorId As Long
        Property PhotoName As String
        Property Description As String

        Private Shared Function Rows(where As String, ParamArray values As Object()) As List(Of BLPhotoManagement)
            Return DataHelper.Query(Of BLPhotoManagement)("SELECT * FROM PhotoManagement WHERE " & where & " ORDER BY ProjectObjectId, ServiceId, PhotoManagementId", values)
        End Function

        ''' ProjectObjectId 0: the whole project's.
        Shared Function GetPhotosForRelatorio(ProjectId As Integer, ProjectObjectId As Integer) As List(Of BLPhotoManagement)
            Return Rows("ProjectId = ? AND ? IN (0, ProjectObjectId)", ProjectId, ProjectObjectId)
        End Function

        ''' The object's photos of the services mapped to the subtemplate.
        Shared Function GetPhotosForRelatorioService(ProjectId As Integer, ProjectObjectId As Integer, SubTemplateId As Integer) As List(Of BLPhotoManagement)
            Return Rows("ProjectId = ? AND ProjectObjectId = ? AND ServiceId IN (SELECT ServiceId FROM SubTemplateMapping WHERE RelatorioSubTemplateId = ?)", ProjectId, ProjectObjectId, SubTemplateId)
        End Function

        Shared Function GetPhotosForRelatorioServiceAncWise(ProjectId As Integer, objectId As List(Of Integer), serviceId As List(Of Integer)) As List(Of BLPhotoManagement)
            Return Rows("ProjectId = ? AND ProjectObjectId IN (SELECT value FROM json_each(?)) AND ServiceId IN (SELECT value FROM json_each(?))", ProjectId, BLEmployeeBasics.Ids(objectId), BLEmployeeBasics.Ids(serviceId))
        End Function
    End Class
End Namespace
