Namespace TELTATRA.Business
    Partial Public Class BLBusinessVerticals
        Function GetVerticalId(clientId As Integer) As Long
            Return Convert.ToInt64(DataHelper.Scalar("SELECT min(VerticalId) FROM BusinessVerticals WHERE ClientId = ?", clientId))
        End Function

        Function UpdateScannerDetails(clientId As Integer, verticalId As Integer, QRScanner As Boolean, LPRScanner As Boolean, isScannerEnable As Boolean, enableFeedbackModule As Boolean, feedbackGUIDKey As String, portalLoginLink As String) As Long
            Return DataHelper.Execute("UPDATE BusinessVerticals SET QRScanner = ?, LPRScanner = ?, IsScannerEnable = ?, EnableFeedbackModule = ?, FeedbackGUIDKey = ?, PortalLoginLink = ? WHERE ClientId = ? AND VerticalId = ?", QRScanner, LPRScanner, isScannerEnable, enableFeedbackModule, feedbackGUIDKey, portalLoginLink, clientId, verticalId)
        End Function
    End Class
End Namespace
