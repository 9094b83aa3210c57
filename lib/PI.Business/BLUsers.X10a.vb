Imports System.Net
Imports System.Threading.Tasks
Imports Newtonsoft.Json
Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    Partial Public Class BLUsers
        ''' The active user of that name and password, or (employeeId not 0) the employee the sign-in service vouched for.
        Function ValidateLogin(userName As String, password As String, employeeId As Long) As UserDetails
            Dim user = DataHelper.QueryFirst(Of UserDetails)("SELECT *, clientId AS EnterpriseId FROM Users WHERE IsActive = 1 AND (UserId = ? OR ? = 0 AND UserName = ? AND Password = ?)", employeeId, employeeId, userName, password)
            If user Is Nothing Then Throw ExceptionContainer.PIException("Invalid Username or Password", "ValidateLogin")
            user.Password = Nothing
            Return user
        End Function

        ''' The user's own client and those he is given.
        Function GetEnterprise(userId As Long) As List(Of Lookup)
            Return DataHelper.Query(Of Lookup)("SELECT clientId AS Id, clientName AS Name FROM Client WHERE clientId IN (SELECT clientId FROM Users WHERE UserId = ? UNION SELECT ClientId FROM UserEnterprise WHERE UserId = ?) ORDER BY clientName", userId, userId)
        End Function

        ''' The client's business verticals and those of its users.
        Function GetVerticals(enterpriseId As Long) As List(Of Lookup)
            Return DataHelper.Query(Of Lookup)("SELECT verticalId AS Id, verticalName AS Name FROM Vertical WHERE verticalId IN (SELECT VerticalId FROM BusinessVerticals WHERE ClientId = ? UNION SELECT verticalId FROM Users WHERE clientId = ?) ORDER BY verticalName", enterpriseId, enterpriseId)
        End Function

        ''' The client's default language, else its business vertical's, else the first language.
        Function GetCurrentCulture(clientId As Integer) As String
            Return DataHelper.Scalar("SELECT CultureInfo FROM Language WHERE languageId = coalesce((SELECT DefaultLanguageId FROM EnterpriseSetting WHERE ClientId = ?), (SELECT min(LanguageId) FROM BusinessVerticals WHERE ClientId = ?), (SELECT min(languageId) FROM Language))", clientId, clientId)
        End Function

        ''' A password the user never chose himself (none changed yet) must be changed.
        Function IsForceChangedPassword(userId As Long) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM Users WHERE UserId = ? AND PasswordChangedDate IS NULL", userId) > 0
        End Function

        Function GetPasswordExpiry(userId As Long) As Boolean
            Return New BLExternalUsers().GetPasswordExpiry(userId, False, False)
        End Function

        ''' A forgotten password: the new one (a random one where none is given) is mailed to the user.
        Function ReGeneratePassword(userId As Integer, clientId As Integer, verticalId As Long, newPassword As String, languageId As Integer) As String
            Dim password = GeneratePassword(userId, clientId, verticalId, newPassword, languageId, False, True)
            Dim email = DataHelper.Scalar("SELECT Email FROM Users WHERE UserId = ?", userId)
            If password IsNot Nothing AndAlso Not String.IsNullOrEmpty(email) Then BaseBusiness.SendMail(email, "New password", "Your new password: " & password)
            Return password
        End Function

        ''' Posts the request as JSON to the sign-in service (sso/action at the OutsideServicesURL setting); its answer is the task's result.
        Private Shared Function CallSignIn(action As String, request As Object) As Task(Of String)
            Return Task.Run(Function()
                                Using client As New WebClient With {.Encoding = Text.Encoding.UTF8}
                                    Return client.UploadString(BaseBusiness.GetSetting("OutsideServicesURL") & "sso/" & action, JsonConvert.SerializeObject(request))
                                End Using
                            End Function)
        End Function

        Function ValidateLoginSSO(clientId As Long, userName As String, password As String) As Task(Of String)
            Return CallSignIn("login", New With {clientId, userName, password})
        End Function

        Function GetMPINDetails(clientId As Long, uid As Long) As Task(Of String)
            Return CallSignIn("mpindetails", New With {clientId, uid})
        End Function

        Function RegisterMPIN(clientId As Long, uid As Integer, pin As String, deviceId As String) As Task(Of String)
            Return CallSignIn("registermpin", New With {clientId, uid, pin, deviceId})
        End Function

        Function GetMPINUserDetails(clientId As Long, uid As Integer, pin As String, deviceId As String, ip As String) As Task(Of String)
            Return CallSignIn("mpinlogin", New With {clientId, uid, pin, deviceId, ip})
        End Function
    End Class
End Namespace
