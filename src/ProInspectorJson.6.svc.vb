Imports CH.ServiceContract
Imports CH.Business
Imports CH.BusinessInterface
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports PI.BusinessInterface
Imports PI.Business
Imports PI.Data.BaseData
Imports PI.Entity
Imports PI.TranslationLayer
Imports System.ServiceModel.Activation
Imports System.Web
Imports System.Net.Mail
Imports System.Data.OleDb
Imports System.Web.HttpContext
Imports System.Text

Partial Public Class ProInspectorJson
    Implements IProInspectorJson

#Region "User"

    ''' <summary>
    ''' Registers a mobile PIN for the ERP user uid on deviceId and turns the business layer's
    ''' plain-text reply into a Success or Failure status with a translated message. The license
    ''' key, when supplied, selects the client the PIN is stored under.
    ''' </summary>
    Public Function RegisterMPIN(uid As Integer, pin As String, deviceId As String, licenseKey As String) As SSORegisterMPINResponse Implements IProInspectorJson.RegisterMPIN
        Try
            Dim response As New SSORegisterMPINResponse
            Dim bl As New BLBusinessVerticals
            Dim clientId As Long = 0

            ' A missing or whitespace-only license key leaves clientId at 0, and that value is
            ' still passed to RegisterMPIN below rather than stopping the call.
            If licenseKey IsNot Nothing AndAlso Not licenseKey.Trim = "" Then
                clientId = bl.GetClientIdByLicenseKey(licenseKey)
            End If

            Dim blEmp As New BLEmployeeBasics
            Dim employeeId As Long = 0
            employeeId = blEmp.GetEmployeeByErpUserId(uid)

            Dim objBlUser As New BLUsers
            Dim userDetails As New UserDetails
            userDetails.lstEnterprise = objBlUser.GetEnterprise(employeeId)
            ' The reply is read through its Result text. When the reply object is Nothing, the
            ' response is returned with Status and APIMessage left unset.
            Dim result = objBlUser.RegisterMPIN(clientId, uid, pin, deviceId)
            If result IsNot Nothing Then
                Dim json As String = ""
                ' Embedded double quotes are removed before matching. For example, a Result of
                ' "Success" in quotes becomes Success, which passes the check below.
                json = Replace(result.Result, """", "")
                With response
                    ' The match is a case-insensitive substring test, so any reply containing
                    ' "success" anywhere counts as Success. The stripped reply text is passed to
                    ' Translation.GetString along with the message key.
                    If json.ToLower.Contains("success") Then
                        .Status = "Success"
                        .APIMessage = Translation.GetString("msg_RegisterMPINSuccess", json)
                    Else
                        .Status = "Failure"
                        .APIMessage = Translation.GetString("msg_RegisterMPINFailure", json)
                    End If
                End With

            End If
            Return response
        Catch ex As WebFaultException(Of ExceptionContainer)
            ' A fault that is already a WebFaultException of ExceptionContainer is rethrown
            ' unchanged so the general catch below does not wrap it a second time. The same pair
            ' of catches appears in most methods of this class.
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "RegisterMPIN")
        End Try
    End Function

    ''' <summary>
    ''' Checks a mobile PIN login for the ERP user uid against the client found from the license
    ''' key. It succeeds only when that client has SSO enabled, the reply parses as JSON without a
    ''' failure status, and the user maps to an employee.
    ''' </summary>
    Public Function GetMPINUserDetails(uid As Integer, pin As String, deviceId As String, ip As String, licenseKey As String) As SSOGetMPINDetailsResponse Implements IProInspectorJson.GetMPINUserDetails
        Dim response As New SSOGetMPINDetailsResponse
        Try
            Dim bl As New BLBusinessVerticals
            Dim clientId As Long = 0

            If licenseKey IsNot Nothing AndAlso Not licenseKey.Trim = "" Then
                clientId = bl.GetClientIdByLicenseKey(licenseKey)
            End If

            ' The client flag dbEnableSSO decides whether any PIN check happens at all.
            Dim clientList = New BLClients().GetClient(clientId)
            Dim client As BLClients = clientList.FirstOrDefault()
            Dim enableSSO As Boolean = client.dbEnableSSO.Value

            Dim objBlUser As New BLUsers

            ' When SSO is off, nothing is checked and the newly created response is returned with
            ' no Status or message set.
            If enableSSO = True Then
                Dim result = objBlUser.GetMPINUserDetails(clientId, uid, pin, deviceId, ip)
                If result IsNot Nothing Then
                    ' Only a reply that starts with { and ends with } is treated as JSON and
                    ' deserialized. Any other text is taken as an error message and handled in the
                    ' outer Else.
                    If result.Result.StartsWith("{") And result.Result.EndsWith("}") Then
                        Dim responseSuccess = Newtonsoft.Json.JsonConvert.DeserializeObject(Of SSOGetMPINDetailsResponse)(result.Result)
                        If responseSuccess IsNot Nothing Then
                            Dim blEmpInfo As New BLEmployeeBasics
                            ' A Status containing "failure" in any letter case makes the reply's
                            ' own Message, with quotes removed, the text of the raised fault.
                            If responseSuccess.Status IsNot Nothing AndAlso responseSuccess.Status.ToString.ToLower().Contains("failure") Then
                                response.APIMessage = responseSuccess.Message
                                response.Status = "Failure"
                                ' Fields set on response just before a throw never reach the
                                ' caller, because the throw leaves the method before the final
                                ' Return.
                                Throw CH.Business.ExceptionContainer.PIException(Replace(responseSuccess.Message, """", ""), "GetMPINUserDetails")
                            Else
                                Dim employeeId As Long = 0
                                employeeId = blEmpInfo.GetEmployeeByErpUserId(uid)

                                ' An employee id of 0 means the ERP user has no matching employee
                                ' record, so the login is refused as not registered. The fault
                                ' carries the ValidateLoginToken name rather than this method's
                                ' name.
                                If employeeId = 0 Then
                                    response.APIMessage = Translation.GetString("msg_UserNotRegisteredForPI", "User not registered for Pro-Inspector")
                                    response.Status = "Failure"
                                    Throw CH.Business.ExceptionContainer.PIException(Translation.GetString("msg_UserNotRegisteredForPI", "User not registered for Pro-Inspector"), "ValidateLoginToken")
                                Else
                                    ' On success, only the uid and the company, audit and version
                                    ' fields are copied from the deserialized reply. Status and
                                    ' message are set here rather than taken from the reply.
                                    response.UID = uid
                                    response.CompanyCode = responseSuccess.CompanyCode
                                    response.CompanyName = responseSuccess.CompanyName
                                    response.AuditNumber = responseSuccess.AuditNumber
                                    response.AppVersion = responseSuccess.AppVersion
                                    response.APIMessage = Translation.GetString("msg_UserPINLoginSuccess", "User PIN Login success")
                                    response.Status = "Success"
                                End If

                            End If

                        Else
                            response.APIMessage = Translation.GetString("msg_UserPINLoginFailure", "User PIN Login failure")
                            response.Status = "Failure"
                            Throw CH.Business.ExceptionContainer.PIException(Translation.GetString("msg_UserNotRegisteredForPI", "User not registered for Pro-Inspector"), "ValidateLoginToken")
                        End If
                    Else
                        ' For a non-JSON reply, the raw text with quotes stripped is used as both
                        ' the API message and the fault text.
                        response.APIMessage = Replace(result.Result, """", "")
                        response.Status = "Failure"
                        Throw CH.Business.ExceptionContainer.PIException(Replace(result.Result, """", ""), "GetMPINUserDetails")
                    End If
                End If

            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetMPINUserDetails")
        End Try


        Return response
    End Function

    ''' <summary>
    ''' Signs a user in and returns their details together with a new service token. A login log
    ''' entry is written for each call that gets past the token and credential steps.
    ''' </summary>
    Public Function ValidateLoginToken(username As String, password As String, Optional deviceTypeId As Integer = 2, Optional licenseKey As String = "") As UserDetails Implements IProInspectorJson.ValidateLoginToken

        Try
            Dim objBlUser As New BLUsers
            Dim userDetails As New UserDetails

            ' Both 0 and the default value end up as device type 2.
            If deviceTypeId = 0 Then
                deviceTypeId = 2
            End If

            Dim b As New BLBusinessVerticals
            Dim blst As New BLServiceToken()
            Dim clientId As Long = 0

            ' The client id is looked up from the license key only when the key has non-blank
            ' text. Otherwise it stays 0.
            If licenseKey IsNot Nothing AndAlso Not licenseKey.Trim = "" Then
                clientId = b.GetClientIdByLicenseKey(licenseKey)
            End If

            Dim userAgent As String = String.Empty
            Dim userHostAddress As String = String.Empty

            ' The lower-cased user agent and the caller's host address are captured here for the
            ' login log and the token record written later.
            userAgent = HttpContext.Current.Request.UserAgent.ToString().ToLower()
            userHostAddress = HttpContext.Current.Request.UserHostAddress

            Dim objBlClient As New BLClients
            Dim enableSSO As Boolean = False
            If enableSSO = True Then
                Dim result = objBlUser.ValidateLoginSSO(clientId, username, password)
                If result IsNot Nothing Then
                    Dim responseSuccess = Newtonsoft.Json.JsonConvert.DeserializeObject(Of SSOResponse)(result.Result)
                    Dim userId As Long = 0
                    userId = responseSuccess.UID
                    userDetails.UID = userId
                    If userId = 0 Then
                        userDetails.APIMessage = Translation.GetString("msg_UserNotRegisteredForPI", "User not registered for Pro-Inspector")
                        userDetails.IsMPINAvailable = False
                        Throw CH.Business.ExceptionContainer.PIException(Translation.GetString("msg_UserNotRegisteredForPI", "User not registered for Pro-Inspector"), "ValidateLoginToken")
                    Else
                        Dim blEmployeeBasics As New BLEmployeeBasics
                        Dim employeeID As Long = blEmployeeBasics.GetEmployeeByErpUserId(userId)

                        If employeeID = 0 Then
                            userDetails.APIMessage = Translation.GetString("msg_UserNotRegisteredForPI", "User not registered for Pro-Inspector")
                            userDetails.IsMPINAvailable = False
                            userDetails.EnableSSO = enableSSO
                            Throw CH.Business.ExceptionContainer.PIException(Translation.GetString("msg_UserNotRegisteredForPI", "User not registered for Pro-Inspector"), "ValidateLoginToken")
                        Else
                            If deviceTypeId = 2 Then
                                'Getting MPIN details
                                result = objBlUser.GetMPINDetails(clientId, userId)
                                If result IsNot Nothing Then
                                    Dim responseMPIN = Newtonsoft.Json.JsonConvert.DeserializeObject(Of SSOResponse)(result.Result)
                                    If responseMPIN IsNot Nothing Then
                                        If responseMPIN.intPINNumber IsNot Nothing AndAlso Not responseMPIN.intPINNumber.Trim = "" Then
                                            If responseMPIN.intPINNumber.Trim = "0" Then
                                                userDetails = objBlUser.ValidateLogin("", "", employeeID)
                                                userDetails.lstEnterprise = objBlUser.GetEnterprise(employeeID)
                                                userDetails.UID = userId
                                                userDetails.APIMessage = Translation.GetString("msg_PINNotRegistered", "PIN not registerd")
                                                userDetails.IsMPINAvailable = False
                                                userDetails.EnableSSO = enableSSO
                                            Else
                                                userDetails = objBlUser.ValidateLogin("", "", employeeID)
                                                userDetails.lstEnterprise = objBlUser.GetEnterprise(employeeID)
                                                userDetails.UID = userId
                                                userDetails.IsMPINAvailable = True
                                                userDetails.EnableSSO = enableSSO
                                                Dim tokenGuid As Guid = Guid.NewGuid()
                                                UserToken = Convert.ToString(tokenGuid)

                                                If blst.SaveServiceTokenSSO(username, password, UserToken, userHostAddress) = True Then
                                                Else
                                                    Return Nothing
                                                End If
                                            End If
                                        Else
                                            userDetails.APIMessage = responseMPIN.Message.ToString()
                                            userDetails.IsMPINAvailable = False
                                            userDetails.EnableSSO = enableSSO
                                            Throw CH.Business.ExceptionContainer.PIException(userDetails.APIMessage, "ValidateLoginToken")
                                        End If
                                    End If
                                End If
                            Else
                                userDetails = objBlUser.ValidateLogin("", "", employeeID)
                                userDetails.lstEnterprise = objBlUser.GetEnterprise(employeeID)
                                userDetails.EnableSSO = enableSSO
                            End If
                        End If

                    End If

                End If
            Else


                ' UserToken is a member of the class, not a local variable. The GUID string stored
                ' here is what later gets copied into the returned details.
                Dim tokenGuid As Guid = Guid.NewGuid()
                UserToken = Convert.ToString(tokenGuid)
                ' The token is saved only when both username and password are non-empty. A failed
                ' save ends the call with Nothing. An empty username or password skips the save,
                ' and credential validation still runs.
                If Not String.IsNullOrEmpty(username) AndAlso Not String.IsNullOrEmpty(password) AndAlso Not String.IsNullOrEmpty(UserToken) AndAlso blst.SaveServiceToken(username, password, UserToken, userHostAddress) = False Then
                    Return Nothing
                End If
                ' Passing employee id 0 makes this a login by username and password. The
                ' enterprise list is then fetched using the UserID found by that validation.
                userDetails = objBlUser.ValidateLogin(username, password, 0)
                userDetails.lstEnterprise = objBlUser.GetEnterprise(userDetails.UserID)
                userDetails.EnableSSO = enableSSO
            End If

            Dim objBlUserLog = New BLUsers()
            ' The log entry uses the name and id from the validated details, so it is written only
            ' after validation has returned them.
            objBlUserLog.InsertLoginLog(userDetails.UserName, userDetails.UserID, userAgent, userHostAddress)
            ' The token generated earlier in this call is attached last, after logging.
            userDetails.UserToken = UserToken
            Return userDetails
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "ValidateLoginToken")
        End Try
    End Function

    ''' <summary>
    ''' Returns whether the given user must change their password. It runs only when the caller's
    ''' token validates; otherwise an "Authentication Failed" fault is raised inside the Try.
    ''' </summary>
    Public Function IsForceChangedPassword(userId As Long) As Boolean Implements IProInspectorJson.IsForceChangedPassword
        Try
            If Me.IsValidateUserWithToken() Then
                Return New BLUsers().IsForceChangedPassword(userId)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "IsForceChangedPassword")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "IsForceChangedPassword")
        End Try
    End Function


    ''' <summary>
    ''' Same token-gated pattern as IsForceChangedPassword, but it asks the external-users layer
    ''' about a contact id instead of a user id.
    ''' </summary>
    Public Function IsForceChangePasswordContact(contactId As Long) As Boolean Implements IProInspectorJson.IsForceChangePasswordContact
        Try
            If Me.IsValidateUserWithToken Then
                Return New BLExternalUsers().IsForceChangePasswordContact(contactId)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "IsForceChangePasswordContact")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "IsForceChangePasswordContact")
        End Try
    End Function

    ''' <summary>
    ''' Sets a new password for a user found by id or, when the id is 0, by email. A non-blank
    ''' password is first checked against the user's password history. No token check is made here.
    ''' </summary>
    Public Function GeneratePassword(userId As Integer, clientId As Integer, VerticalId As Long, newPassword As String, languageId As Integer, adminLogin As Boolean, Optional userName As String = "", Optional emailId As String = "") As String Implements IProInspectorJson.GeneratePassword
        Try
            Dim objBLUser As New BLUsers
            Dim objBLProperty_Inspector As New PropertyInspector
            ' A userId of 0 is resolved from emailId. If the email also gives 0, the call fails
            ' with "Invalid Username or Email".
            If userId = 0 Then
                userId = objBLProperty_Inspector.GetUserID(emailId)
                If userId = 0 Then
                    Throw CH.Business.ExceptionContainer.PIException("Invalid Username or Email", "GeneratePassword")
                End If
            End If

            If userId > 0 Then
                ' The history check runs only for a positive user id and a password with non-blank
                ' text. A blank password goes straight to the business call.
                If Not String.IsNullOrEmpty(newPassword.Trim) Then
                    Dim blnPwdExists As Boolean = objBLProperty_Inspector.CheckHistoryPassword(userId, newPassword, True)
                    ' CheckHistoryPassword returning False is what rejects the password as already
                    ' used; True lets it through.
                    If blnPwdExists = False Then
                        Throw CH.Business.ExceptionContainer.PIException("Password already used", "GeneratePassword")
                    End If
                End If
            End If

            ' The adminLogin flag is forwarded as given, and the last argument is always False
            ' here.
            Return objBLUser.GeneratePassword(userId, clientId, VerticalId, newPassword, languageId, adminLogin, False)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GeneratePassword")
        End Try
    End Function

    ''' <summary>
    ''' Mirrors GeneratePassword's lookup-by-email and history check, then calls ReGeneratePassword,
    ''' which takes no admin flag.
    ''' </summary>
    Public Function ReGeneratePassword(userId As Integer, clientId As Integer, VerticalId As Long, newPassword As String, languageId As Integer, Optional userName As String = "", Optional emailId As String = "") As String Implements IProInspectorJson.ReGeneratePassword
        Try
            Dim objBLUser As New BLUsers
            Dim objBLProperty_Inspector As New PropertyInspector
            If userId = 0 Then
                userId = objBLProperty_Inspector.GetUserID(emailId)
                If userId = 0 Then
                    Throw CH.Business.ExceptionContainer.PIException("Invalid Username or Email", "ReGeneratePassword")
                End If
            End If

            ' Both conditions are combined with AndAlso, so a userId that is still negative skips
            ' the history check just as in GeneratePassword.
            If userId > 0 AndAlso Not String.IsNullOrEmpty(newPassword.Trim) Then
                Dim blnPwdExists As Boolean = objBLProperty_Inspector.CheckHistoryPassword(userId, newPassword, True)
                If blnPwdExists = False Then
                    Throw CH.Business.ExceptionContainer.PIException("Password already used", "ReGeneratePassword")
                End If
            End If

            Return objBLUser.ReGeneratePassword(userId, clientId, VerticalId, newPassword, languageId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "ReGeneratePassword")
        End Try
    End Function

    ''' <summary>
    ''' The untyped parameter is an Object and is passed as is to the business layer's expiry check,
    ''' once the token validates.
    ''' </summary>
    Public Function GetPasswordExpiry(pUserId) As Boolean Implements IProInspectorJson.GetPasswordExpiry
        Try
            If Me.IsValidateUserWithToken Then
                Dim objBlUser As New BLUsers()
                Return objBlUser.GetPasswordExpiry(pUserId)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetPasswordExpiry")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetPasswordExpiry")
        End Try
    End Function

    ''' <summary>
    ''' Returns the enterprise lookups for a user id, gated by the token check. The parameter is
    ''' untyped, so it is an Object.
    ''' </summary>
    Public Function GetEnterprise(pUserId) As System.Collections.Generic.List(Of Lookup) Implements IProInspectorJson.GetEnterprise
        Try
            If Me.IsValidateUserWithToken Then
                Dim objBlUser As New BLUsers()
                Return objBlUser.GetEnterprise(pUserId)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetEnterprise")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetEnterprise")
        End Try
    End Function

    ''' <summary>
    ''' Returns the vertical lookups for an enterprise through GetVerticals, after the token check.
    ''' </summary>
    Public Function GetVertical(pEnterpriseId) As System.Collections.Generic.List(Of Lookup) Implements IProInspectorJson.GetVertical
        Try
            If Me.IsValidateUserWithToken Then
                Dim objbluser As New BLUsers()
                Return objbluser.GetVerticals(pEnterpriseId)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetVertical")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetVertical")
        End Try
    End Function

    ''' <summary>
    ''' Returns the culture string for a client after the token check.
    ''' </summary>
    Public Function GetCurrentCulture(pClientID As Integer) As String Implements IProInspectorJson.GetCurrentCulture
        Try
            If Me.IsValidateUserWithToken Then
                Return New BLUsers().GetCurrentCulture(pClientID)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetCurrentCulture")
            End If
        Catch ex As Exception
            ' With no separate WebFaultException catch here, the authentication fault raised in
            ' the Try reaches this general catch and is passed to PIException as the inner
            ' exception.
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetCurrentCulture")
        End Try
    End Function

    ''' <summary>
    ''' Returns enterprise information for a client after the token check. Like GetCurrentCulture,
    ''' any fault, including an authentication failure, goes through the single general catch.
    ''' </summary>
    Public Function GetEnterpriseInfo(pClientID As Integer) As PI.Entity.Enterprise Implements IProInspectorJson.GetEnterpriseInfo
        Try
            If Me.IsValidateUserWithToken Then
                Return New BLClientBasics().GetEnterpriseInfo(pClientID)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetEnterpriseInfo")
            End If
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetEnterpriseInfo")
        End Try
    End Function

    ''' <summary>
    ''' Returns enterprise settings with no token check.
    ''' </summary>
    Public Function GetEnterpriseSettings(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, ComponentId As Integer) As EnterpriseSettings Implements IProInspectorJson.GetEnterpriseSettings
        Try
            ' The business call takes verticalId before languageId, which is the reverse of this
            ' method's own parameter order.
            Return New BLClient().GetEnterpriseSettings(clientId, verticalId, languageId, userId, ComponentId)
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetEnterpriseSettings")
        End Try
    End Function

    ''' <summary>
    ''' Returns the user's default product checklist settings, gated by the token check.
    ''' </summary>
    Public Function GetUsersDefaultProductChecklist(UserID As Integer) As System.Collections.Generic.List(Of UserSettings) Implements IProInspectorJson.GetUsersDefaultProductChecklist
        Try
            If Me.IsValidateUserWithToken Then
                Return New BLUsersProduct().GetUsersDefaultProductChecklist(UserID)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetUsersDefaultProductChecklist")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetUsersDefaultProductChecklist")
        End Try
    End Function

    ''' <summary>
    ''' Returns an attribute family after the token check. Both optional ids default to 0 and are
    ''' forwarded unchanged, so callers that omit them pass 0 to the business layer.
    ''' </summary>
    Public Function GetAttributeFamily(ClientID As Integer, languageId As Integer, VerticalID As Long, attFamily As Integer, Optional attributesFamilyId As Long = 0, Optional objectGroupID As Integer = 0) As PI.Entity.AttributeFamily Implements IProInspectorJson.GetAttributeFamily
        Try
            If Me.IsValidateUserWithToken Then
                Return New BLAtttributeFamily().GetAttributeFamily(ClientID, languageId, VerticalID, attFamily, attributesFamilyId, objectGroupID)
            Else
                Throw CH.Business.ExceptionContainer.PIException("Authentication Failed", "GetAttributeFamily")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw CH.Business.ExceptionContainer.PIException(ex, "GetAttributeFamily")
        End Try
    End Function

#End Region

End Class
