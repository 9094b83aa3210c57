Imports PI.Entity

Namespace PI.Business
    Public Class BLVersionManagement
        ''' <summary>
        ''' Page pageIndex (from 1) of the Listing query, newest ReleaseDate first; the filter
        ''' becomes a %text% LIKE pattern bound before deviceType, and recordCount gets the unpaged
        ''' total.
        ''' </summary>
        Function GetVersionManagementBasedOnAppType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, deviceType As String) As List(Of VersionManagement)
            Return DataHelper.Page(Of VersionManagement)(TELTATRA.Business.BLVersionManagement.Listing, pageIndex, pageSize, recordCount, "ReleaseDate DESC", DataHelper.Contains(filterCondition), deviceType)
        End Function

        ''' Released now where undated; Nothing where the device type has the version already or no row has the id.
        Function SaveVersionDetails(objModel As VersionManagement) As VersionManagement
            ' A match under another id blocks the save; a new model (id 0) is checked against
            ' every row of its device type.
            If DataHelper.Scalar("SELECT 1 FROM VersionManagement WHERE DeviceType = ? AND Version = ? AND VersionManagementId <> ?", objModel.DeviceType, objModel.Version, objModel.VersionManagementId) IsNot Nothing Then Return Nothing
            objModel.ReleaseDate = TELTATRA.Business.BaseBusiness.GetCurrentDateTime(objModel.ReleaseDate)
            ' Save inserts while the key is 0, else updates and returns 0 if no row matched;
            ' reloading returns the stored row with its key.
            Return EditVersionDetails(DataHelper.Save("VersionManagement", objModel))
        End Function

        Function EditVersionDetails(id As Long) As VersionManagement
            Return DataHelper.QueryFirst(Of VersionManagement)("SELECT * FROM VersionManagement WHERE VersionManagementId = ?", id)
        End Function
    End Class
End Namespace
