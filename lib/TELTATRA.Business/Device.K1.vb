Namespace TELTATRA.Business
    Partial Public Class Device
        ''' Records the device with the user signed in on it; no user, or an error code below 0 from the app, leaves it signed out.
        Function Register(pDeviceId As String, pDeviceFamily As String, employeeId As Long?, technicianDeviceId As String, errorCode As String, pAppVersion As String) As Boolean
            Return DataHelper.Execute("INSERT INTO Device (DeviceId, DeviceFamily, UserId, AppVersion, IsLoggedIn) VALUES (?, ?, ?, ?, ?) ON CONFLICT (DeviceId) DO UPDATE SET DeviceFamily = excluded.DeviceFamily, UserId = excluded.UserId, AppVersion = excluded.AppVersion, IsLoggedIn = excluded.IsLoggedIn",
                                      pDeviceId, pDeviceFamily, employeeId, pAppVersion, employeeId.HasValue AndAlso Val(errorCode) >= 0) > 0
        End Function
    End Class
End Namespace
