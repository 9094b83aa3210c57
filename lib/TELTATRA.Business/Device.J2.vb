Namespace TELTATRA.Business
    Partial Public Class Device
        ''' Table DeviceTracking.
        Function TrackDevice(UDID As String, UserId As Integer, Longitude As String, Lattitude As String, LogText As String, appVersion As String, inspectionCode As String, ByRef errorCode As String) As Boolean
            TrackDevice = DataHelper.Execute("INSERT INTO DeviceTracking (UDID, UserId, Longitude, Lattitude, LogText, AppVersion, InspectionCode, TrackedDate) VALUES (?, ?, ?, ?, ?, ?, ?, ?)", UDID, UserId, Longitude, Lattitude, LogText, appVersion, inspectionCode, BaseBusiness.GetCurrentDateTime()) > 0
            errorCode = "0"
        End Function
    End Class
End Namespace
