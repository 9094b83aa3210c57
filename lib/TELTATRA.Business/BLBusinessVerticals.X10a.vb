Namespace TELTATRA.Business
    Partial Public Class BLBusinessVerticals
        ''' 0 where no client has the licence key.
        Function GetClientIdByLicenseKey(licenseKey As String) As Long
            Return Convert.ToInt64(DataHelper.Scalar("SELECT ClientId FROM LicenseInfo WHERE LicenseKey = ?", licenseKey))
        End Function
    End Class
End Namespace
