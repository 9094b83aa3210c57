Namespace PI.Logging
    Public Class BLLogging
        Public Enum DeviceType
            Web = 1
            Ipad = 2
            Website = 3
            USERCONTROL = 4
            ServiceApp = 5
            Pc = 6
            WebApp = 7
        End Enum

        Public Shared Sub InsertLogging(userId As Long, logDate As DateTime, deviceType As DeviceType, action As String, description As String)
            DataHelper.Execute("INSERT INTO Logging (userId, logDate, deviceType, action, description) VALUES (?, ?, ?, ?, ?)", userId, logDate, CInt(deviceType), action, description)
        End Sub
    End Class
End Namespace
