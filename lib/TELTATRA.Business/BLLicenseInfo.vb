Namespace TELTATRA.Business
    Public Class BLLicenseInfo
        Inherits ConfigRecord(Of BLLicenseInfo)
        Property LicenseInfoId As Long
        Property ClientId As Long
        Property UserId As Long
        Property LicenseKey As String
        Property ExpiryDate As Date?

        Function GetUserLicenseInfo(userId As Integer) As BLLicenseInfo
            ' The first row of the user, Nothing when there is none.
            Return Rows("UserId = ?", userId).FirstOrDefault()
        End Function

        Function GetClientLicenseInfo(clientId As Integer) As BLLicenseInfo
            ' A client's own licence is its row with UserId 0, not any user's.
            Return Rows("ClientId = ? AND UserId = 0", clientId).FirstOrDefault()
        End Function

        ''' One licence per client and user: a new one replaces theirs.
        Function SaveORUpdateLicenseInfo(licenseInfo As BLLicenseInfo) As Integer
            ' A zero id takes that of the row for the same client and user, so the save reuses it;
            ' with no such row the id stays 0.
            If licenseInfo.LicenseInfoId = 0 Then licenseInfo.LicenseInfoId = If(Rows("ClientId = ? AND UserId = ?", licenseInfo.ClientId, licenseInfo.UserId).FirstOrDefault()?.LicenseInfoId, 0)
            Return DataHelper.Save("LicenseInfo", licenseInfo)
        End Function

        Function GetUserLicenseInfoByUserID(id As Integer) As PI.Entity.UserLicenseInfo
            ' Same UserId match as GetUserLicenseInfo, read into the entity type.
            Return DataHelper.QueryFirst(Of PI.Entity.UserLicenseInfo)("SELECT * FROM LicenseInfo WHERE UserId = ?", id)
        End Function

        ''' One licence per user: a new one replaces theirs. Returns its id.
        Function SaveLicenseInfo(objData As PI.Entity.UserLicenseInfo) As Long
            ' Unlike SaveORUpdateLicenseInfo, the existing row is found by user alone, whatever
            ' its client.
            If objData.LicenseInfoId = 0 Then objData.LicenseInfoId = If(GetUserLicenseInfoByUserID(objData.UserId)?.LicenseInfoId, 0)
            Return DataHelper.Save("LicenseInfo", objData)
        End Function
    End Class
End Namespace
