Namespace TELTATRA.Business
    Public Class BLBusinessVerticals
        Function GetBusinessVerticalsById(clientId As Integer, verticalId As Integer) As PI.Entity.BusinessVerticals
            ' Nothing where the client has no such vertical.
            Return DataHelper.QueryFirst(Of PI.Entity.BusinessVerticals)("SELECT * FROM BusinessVerticals WHERE ClientId = ? AND VerticalId = ?", clientId, verticalId)
        End Function

        ''' Nothing unless the feedback module is enabled.
        Function GetBusinessVerticalsByIDFeedbackModule(clientId As Integer, verticalId As Integer) As PI.Entity.BusinessVerticals
            ' EnableFeedbackModule is itself the condition, so only rows where it is nonzero
            ' match.
            Return DataHelper.QueryFirst(Of PI.Entity.BusinessVerticals)("SELECT * FROM BusinessVerticals WHERE ClientId = ? AND VerticalId = ? AND EnableFeedbackModule", clientId, verticalId)
        End Function

        Function GetBusinessVerticalId(clientId As Integer, verticalId As Integer) As Long
            ' Convert.ToInt64 of Nothing gives 0 when the client and vertical have no row.
            Return Convert.ToInt64(DataHelper.Scalar("SELECT BusinessVerticalsId FROM BusinessVerticals WHERE ClientId = ? AND VerticalId = ?", clientId, verticalId))
        End Function

        Function GetVerticalId(clientId As Integer) As Long
            ' The client's lowest VerticalId.
            Return Convert.ToInt64(DataHelper.Scalar("SELECT min(VerticalId) FROM BusinessVerticals WHERE ClientId = ?", clientId))
        End Function

        Function UpdateScannerDetails(clientId As Integer, verticalId As Integer, QRScanner As Boolean, LPRScanner As Boolean, isScannerEnable As Boolean, enableFeedbackModule As Boolean, feedbackGUIDKey As String, portalLoginLink As String) As Long
            ' Writes all six settings together, so callers must pass the current value of any
            ' setting they mean to keep. Returns the number of rows changed.
            Return DataHelper.Execute("UPDATE BusinessVerticals SET QRScanner = ?, LPRScanner = ?, IsScannerEnable = ?, EnableFeedbackModule = ?, FeedbackGUIDKey = ?, PortalLoginLink = ? WHERE ClientId = ? AND VerticalId = ?", QRScanner, LPRScanner, isScannerEnable, enableFeedbackModule, feedbackGUIDKey, portalLoginLink, clientId, verticalId)
        End Function

        ''' 0 where no client has the licence key.
        Function GetClientIdByLicenseKey(licenseKey As String) As Long
            ' Convert.ToInt64 of a missing row (Nothing) yields the 0.
            Return Convert.ToInt64(DataHelper.Scalar("SELECT ClientId FROM LicenseInfo WHERE LicenseKey = ?", licenseKey))
        End Function
    End Class
End Namespace
