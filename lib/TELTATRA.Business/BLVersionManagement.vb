Namespace TELTATRA.Business
    ''' A released version of the app for a device type.
    Public Class BLVersionManagement
        Property VersionManagementId As Long
        Property DeviceType As String
        Property Version As String
        Property Description As String
        Property DownloadUrl As String
        Property IsMandatory As Boolean
        Property ReleaseDate As Date?

        ''' A version text as a number to compare (0.0 where it is none).
        Private Shared Function VersionNumber(text As String) As Version
            Dim number As Version = Nothing
            Return If(System.Version.TryParse(text, number), number, New Version(0, 0))
        End Function

        ''' The versions of the device type (empty: any) newer than appVersion, newest first.
        Private Shared Function NewerVersions(appVersion As String, deviceType As String) As List(Of BLVersionManagement)
            Return DataHelper.Query(Of BLVersionManagement)("SELECT * FROM VersionManagement WHERE ? IN ('', DeviceType)", If(deviceType, "")).
                Where(Function(release) VersionNumber(release.Version) > VersionNumber(appVersion)).OrderByDescending(Function(release) VersionNumber(release.Version)).ToList()
        End Function

        ''' Valid unless a newer mandatory version was released.
        Function ValidateVersion(appVersion As String, appType As String) As Boolean
            Return Not NewerVersions(appVersion, appType).Any(Function(release) release.IsMandatory)
        End Function

        ''' The newest version above appVersion; Nothing where the app is up to date.
        Function GetNewVersion(appVersion As String, deviceType As String) As BLVersionManagement
            Return NewerVersions(appVersion, deviceType).FirstOrDefault()
        End Function

        ''' Version or description holding the filter; deviceType empty: any.
        Friend Const Listing = "SELECT * FROM VersionManagement WHERE ifnull(Version, '') || ifnull(Description, '') LIKE ? AND ifnull(?, '') IN ('', DeviceType)"

        Function GetVersionManagement(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, deviceType As String) As List(Of BLVersionManagement)
            Return DataHelper.Page(Of BLVersionManagement)(Listing, pageIndex, pageSize, recordCount, "ReleaseDate DESC", DataHelper.Contains(filterContition), deviceType)
        End Function
    End Class
End Namespace
