Namespace TELTATRA.Business
    Partial Public Class BLLicenseInfo
        Function GetUserLicenseInfoByUserID(id As Integer) As PI.Entity.UserLicenseInfo
            Return DataHelper.QueryFirst(Of PI.Entity.UserLicenseInfo)("SELECT * FROM LicenseInfo WHERE UserId = ?", id)
        End Function

        ''' One licence per user: a new one replaces theirs. Returns its id.
        Function SaveLicenseInfo(objData As PI.Entity.UserLicenseInfo) As Long
            If objData.LicenseInfoId = 0 Then objData.LicenseInfoId = If(GetUserLicenseInfoByUserID(objData.UserId)?.LicenseInfoId, 0)
            Return DataHelper.Save("LicenseInfo", objData)
        End Function
    End Class
End Namespace
