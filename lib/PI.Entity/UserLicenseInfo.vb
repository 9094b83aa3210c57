Namespace PI.Entity
    Public Class UserLicenseInfo
        Property LicenseInfoId As Long
        Property ClientId As Long
        Property UserId As Long
        Property LicenseKey As String
        Property ExpiryDate As Date?
    End Class
End Namespace
