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
    End Class
End Namespace
