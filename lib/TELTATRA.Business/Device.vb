Namespace TELTATRA.Business
    ''' A phone or tablet the app runs on (DeviceId: its own id); IsLoggedIn while a user is signed in on it.
    Public Class Device
        Property ID As Long
        Property DeviceId As String
        Property DeviceFamily As String
        Property UserId As Long?
        Property AppVersion As String
        Property IsLoggedIn As Boolean
        Property LogoutDate As Date?

        ''' Signs the device out; returns the rows changed (0 where it was not signed in).
        Function LogOutDevice(pDeviceId As String) As Long
            Return DataHelper.Execute("UPDATE Device SET IsLoggedIn = 0, LogoutDate = ? WHERE DeviceId = ? AND IsLoggedIn", BaseBusiness.GetCurrentDateTime(), pDeviceId)
        End Function

        ''' Table DeviceTracking.
        Function TrackDevice(UDID As String, UserId As Integer, Longitude As String, Lattitude As String, LogText As String, appVersion As String, inspectionCode As String, ByRef errorCode As String) As Boolean
            TrackDevice = DataHelper.Execute("INSERT INTO DeviceTracking (UDID, UserId, Longitude, Lattitude, LogText, AppVersion, InspectionCode, TrackedDate) VALUES (?, ?, ?, ?, ?, ?, ?, ?)", UDID, UserId, Longitude, Lattitude, LogText, appVersion, inspectionCode, BaseBusiness.GetCurrentDateTime()) > 0
            errorCode = "0"
        End Function

        ''' Records the device with the user signed in on it; no user, or an error code below 0 from the app, leaves it signed out.
        Function Register(pDeviceId As String, pDeviceFamily As String, employeeId As Long?, technicianDeviceId As String, errorCode As String, pAppVersion As String) As Boolean
            Return DataHelper.Execute("INSERT INTO Device (DeviceId, DeviceFamily, UserId, AppVersion, IsLoggedIn) VALUES (?, ?, ?, ?, ?) ON CONFLICT (DeviceId) DO UPDATE SET DeviceFamily = excluded.DeviceFamily, UserId = excluded.UserId, AppVersion = excluded.AppVersion, IsLoggedIn = excluded.IsLoggedIn",
                                      pDeviceId, pDeviceFamily, employeeId, pAppVersion, employeeId.HasValue AndAlso Val(errorCode) >= 0) > 0
        End Function
    End Class
End Namespace
