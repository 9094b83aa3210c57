Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Web
Imports System.Security
Imports System.Web
Imports Newtonsoft.Json
Imports PI.Feedback.Business
Imports System

''' <summary>
''' Code for feedback class
''' </summary>
<ServiceBehavior()>
<AspNetCompatibilityRequirements(RequirementsMode:=AspNetCompatibilityRequirementsMode.Allowed)>
Public Class Feedback
    Implements CH.ServiceContract.IFeedback

    ''' <summary>
    ''' Fallback token used only when the request supplies neither an Authorization header nor a
    ''' user agent; if it equals "DefaultToken", the token check in IsValidateUserWithToken passes
    ''' without any lookup.
    ''' </summary>
    Public LoginToken As String

    Dim UserToken As String = String.Empty
    ''' <summary>
    ''' Chooses one candidate token and checks it: the Authorization header first, then the
    ''' request's user agent, then LoginToken. A token that BLServiceToken reports as available is
    ''' refreshed through UpdateServiceToken before True is returned.
    ''' </summary>
    Private Function IsValidateUserWithToken() As Boolean
        Try
            Dim TokenBO = New PI.Business.BLServiceToken()
            Dim header As String = String.Empty
            ' With no current web operation context, header stays empty, so only LoginToken can be
            ' checked.
            If WebOperationContext.Current IsNot Nothing Then
                Dim req As IncomingWebRequestContext = WebOperationContext.Current.IncomingRequest
                If [String].IsNullOrEmpty(header) Then
                    header = req.Headers("Authorization")
                End If
                If [String].IsNullOrEmpty(header) Then
                    header = req.UserAgent
                End If
            End If

            ' This compares LoginToken, not the header, so "DefaultToken" grants access even when
            ' a request header is also present.
            If LoginToken = "DefaultToken" Then
                Return True
            Else
                If [String].IsNullOrEmpty(header) Then
                    header = LoginToken
                End If
                ' header can be Nothing here only if LoginToken is Nothing. An empty LoginToken
                ' still reaches the token lookup as an empty string.
                If header IsNot Nothing Then
                    If TokenBO.CheckServiceTokenAvailableOrNot(header) Then
                        TokenBO.UpdateServiceToken(header)
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            ' Exceptions from the token lookup reach the public operations, whose generic Catch
            ' wraps them with the operation name.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True only after the business call has filled the ByRef outputs; every failure path
    ''' throws, so callers never get False.
    ''' </summary>
    Public Function CreateFeedback(ByVal agendamentorCode As String, ByVal userId As Integer, ByVal clientId As Integer,
                                    ByRef agendamentorGuid As String, ByRef checklistId As Integer,
                                    ByRef checklistName As String, ByRef FeedbackURL As String) As Boolean Implements ServiceContract.IFeedback.CreateFeedback
        Try
            If (IsValidateUserWithToken()) Then

                Dim obj As New BLFeedback()

                obj.CreateFeedback(agendamentorCode, userId, clientId, agendamentorGuid, checklistId, checklistName,
                                   FeedbackURL)

                Return True
            Else
                ' The localized message for the default culture is thrown inside the Try, so it
                ' then passes through one of the Catch clauses below.
                Throw Business.ExceptionContainer.PIException(Business.PILanguage.GetText(WebConfig.defaultCultureInfo, "Common_TokenSaveFailed_Error", ""), "CreateFeedback")
            End If
        Catch exWebFaultException As WebFaultException(Of Business.ExceptionContainer)
            ' This clause must stay ahead of the generic one so an already-built fault is rethrown
            ' as it is instead of being wrapped again.
            Throw exWebFaultException
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "CreateFeedback")
        End Try
    End Function

    ''' <summary>
    ''' The nullable result comes straight from BLFeedback.SaveFeedback; what a Nothing result means
    ''' is decided there.
    ''' </summary>
    Function SaveFeedback(ByVal agendamentorGuid As String, ByVal questionId As Long, ByVal answerId As Long, ByVal userId As Integer, ByVal checklistId As Integer, ByVal freeTextValue As String) As Long? Implements ServiceContract.IFeedback.SaveFeedback
        Try
            If (IsValidateUserWithToken()) Then
                Return New BLFeedback().SaveFeedback(agendamentorGuid, questionId, answerId, userId, checklistId, freeTextValue)
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "SaveFeedback")
            End If
        Catch exWebFaultException As WebFaultException(Of Business.ExceptionContainer)
            Throw exWebFaultException
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "SaveFeedback")
        End Try
    End Function

    ''' <summary>
    ''' Serializes the business result to a JSON string with Json.NET, so the contract returns plain
    ''' text.
    ''' </summary>
    Function FeedbackDetails(ByVal projectCode As String) As String Implements ServiceContract.IFeedback.FeedbackDetails
        Try
            If (IsValidateUserWithToken()) Then
                Return JsonConvert.SerializeObject(New BLFeedback().FeedbackDetails(projectCode))
            Else
                Throw Business.ExceptionContainer.PIException("Authentication Failed", "FeedbackDetails")
            End If
        Catch exWebFaultException As WebFaultException(Of Business.ExceptionContainer)
            Throw exWebFaultException
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "FeedbackDetails")
        End Try
    End Function

#Region "New Feedback"

    ''' <summary>
    ''' Generate feedback
    ''' </summary>
    Public Function GenerateFeedback(ByVal publicAgendamentorGuid As String, ByVal userId As Integer,
                                    ByRef privateAgendamentorGuid As String, ByRef checklistId As Integer,
                                     ByRef UserToken As String, ByRef checklistName As String, ByRef imageURL As String) As String Implements ServiceContract.IFeedback.GenerateFeedback
        ' Skips the token check and issues a new token instead: a fresh GUID is saved under
        ' "Feedback" with the client address and handed back through the ByRef UserToken, which
        ' hides the class field of the same name.
        Try
            Dim ID As Guid = Guid.NewGuid()
            Dim HostIP As String = String.Empty
            Dim userAgent As String = String.Empty
            Dim projectCode As String = String.Empty

            UserToken = Convert.ToString(ID)

            If (Not String.IsNullOrEmpty(UserToken)) Then
                Dim objServiceToken As New PI.Business.BLServiceToken()
                ' HttpContext.Current is available only under ASP.NET compatibility; without it
                ' this line throws, and the generic Catch wraps the error.
                If System.Web.HttpContext.Current.Request.UserAgent IsNot Nothing Then userAgent = System.Web.HttpContext.Current.Request.UserAgent.ToLower()
                HostIP = System.Web.HttpContext.Current.Request.UserHostAddress
                ' If the token cannot be saved, Nothing is returned before any feedback is
                ' generated, and the other ByRef outputs keep the values the caller passed in.
                If (Not objServiceToken.SaveFeedbackServiceToken("Feedback", UserToken, HostIP)) Then
                    Return Nothing
                End If
            End If

            Dim obj As New BLFeedback()

            ' projectCode starts empty; whatever value it holds after this call is what selects
            ' the details serialized below.
            obj.GenerateFeedback(publicAgendamentorGuid, userId, privateAgendamentorGuid, checklistId, checklistName, imageURL, projectCode)

            Return JsonConvert.SerializeObject(obj.FeedbackDetails(projectCode))
        Catch exWebFaultException As WebFaultException(Of Business.ExceptionContainer)
            Throw exWebFaultException
        Catch ex As Exception
            Throw Business.ExceptionContainer.PIException(ex, "GenerateFeedback")
        End Try
    End Function

#End Region

End Class
