Namespace PI.Entity
    ''' <summary>
    ''' Settings keyed by ClientId and VerticalId; the scanner and feedback switches start False and
    ''' the text fields Nothing until set.
    ''' </summary>
    Public Class BusinessVerticals
        Property BusinessVerticalsId As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property QRScanner As Boolean
        Property LPRScanner As Boolean
        Property IsScannerEnable As Boolean
        Property EnableFeedbackModule As Boolean
        Property FeedbackGUIDKey As String
        Property PortalLoginLink As String
    End Class
End Namespace
