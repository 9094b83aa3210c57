Imports Newtonsoft.Json.Linq

''' The SSO part of the outside-services stand-in (see Server.vb): not the sign-in service, but a plain stand-in that lets the
''' login code run. It gives each user name it is sent an id and keeps the PINs registered in memory, by client and user id.
Public Module Sso
    Private ReadOnly UserIds As New Dictionary(Of String, Long)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Pins As New Dictionary(Of String, String)

    ''' POST sso/login, sso/registermpin, sso/mpindetails or sso/mpinlogin with the request as JSON; answers JSON.
    Function Answer(request As HttpListenerRequest) As String
        Dim sent = JObject.Parse(New StreamReader(request.InputStream).ReadToEnd())
        Dim user = sent.Value(Of String)("clientId") & "/" & sent.Value(Of String)("uid")
        SyncLock Pins
            Select Case request.Url.Segments(2).TrimEnd("/"c).ToLowerInvariant()
                Case "login"
                    Dim userName = sent.Value(Of String)("userName")
                    If Not UserIds.ContainsKey(userName) Then UserIds(userName) = UserIds.Count + 1
                    Return New JObject From {{"UID", UserIds(userName)}, {"Message", "Success"}}.ToString()
                Case "registermpin"
                    Dim pin = sent.Value(Of String)("pin")
                    If pin Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(pin, "^\d{4,6}$") Then Return """Failure: the PIN must have 4 to 6 digits"""
                    Pins(user) = pin
                    Return """Success"""
                Case "mpindetails"
                    Return New JObject From {{"UID", sent("uid")}, {"intPINNumber", If(Pins.ContainsKey(user), "1", "0")}, {"Message", "PIN details"}}.ToString()
                Case "mpinlogin"
                    If Not Pins.ContainsKey(user) OrElse Pins(user) <> sent.Value(Of String)("pin") Then Return New JObject From {{"Status", "Failure"}, {"Message", "Invalid PIN"}}.ToString()
                    Return New JObject From {{"Status", "Success"}, {"UID", sent("uid")}, {"CompanyCode", sent("clientId")}, {"AppVersion", "1.0"}}.ToString()
                Case Else
                    Throw New ArgumentException("Unknown request " & request.Url.AbsolutePath)
            End Select
        End SyncLock
    End Function
End Module
