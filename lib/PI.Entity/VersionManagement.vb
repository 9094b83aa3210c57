Namespace PI.Entity
    Public Class VersionManagement
        Property VersionManagementId As Long
        Property DeviceType As String
        Property Version As String
        Property Description As String
        Property DownloadUrl As String
        Property IsMandatory As Boolean
        Property ReleaseDate As Date?
    End Class
End Namespace
