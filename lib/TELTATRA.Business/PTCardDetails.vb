Namespace TELTATRA.Business
    ''' <summary>
    ''' Card details tied to a device id; ExpiryDate is held as text, not as a date.
    ''' </summary>
    Public Class PTCardDetails
        Property PTCardDetailsId As Long
        Property DeviceID As String
        Property CardNumber As String
        Property CardHolderName As String
        Property ExpiryDate As String
    End Class
End Namespace
