#Region "References"

Imports TELTATRA.ServiceContract
Imports TELTATRA.Business
Imports PI.Entity
Imports PI.Business
Imports PI.WordReport
Imports PI.Utilities
Imports PI.Entity.Transactions
Imports System.Security
Imports System.Security.Cryptography
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Web
#End Region

''' <summary>
''' A WCF service that exposes invoice updates, token login, and save and lookup operations over
''' transaction data, all delegated to business-layer classes. A client first calls
''' UserLoginGenerateToken, then sends the returned token in the Authorization header, or failing
''' that in User-Agent. Every other operation checks that token with BLServiceToken before
''' delegating. When authentication fails, the save and invoice operations return a result object
''' with status False and "Authentication Failed!", while the lookups return a default-constructed
''' entity. The save methods turn exceptions into failed results; the other methods rethrow them.
''' </summary>
<ServiceBehavior(),
AspNetCompatibilityRequirements(RequirementsMode:=AspNetCompatibilityRequirementsMode.Allowed)>
Public Class Transactions
    Implements ITransactions

    ''' <summary>
    ''' Set by UserLoginGenerateToken on this instance only; token validation reads the incoming
    ''' request headers, not this field.
    ''' </summary>
    Private UserToken As String = String.Empty

#Region "Update Invoice data"

    ''' <summary>
    ''' Authenticates the caller from request headers, then hands the whole list to a fresh
    ''' InvoiceData business object and returns its response unchanged.
    ''' </summary>
    Public Function UpdateInvoiceData(lstInvoiceData As List(Of TELTATRA.Business.InvoiceData)) As TELTATRA.Business.InvoiceDataResponse Implements ITransactions.UpdateInvoiceData
        Dim res As New TELTATRA.Business.InvoiceDataResponse()
        Try
            If IsValidateToken() Then
                Return New TELTATRA.Business.InvoiceData().UpdateInvoiceData(lstInvoiceData)
            Else
                res.Status = False
                res.Message = "Authentication Failed!"
                Return res
            End If
        Catch ex As Exception
            ' Unlike the save methods below, errors here reach the caller as exceptions rather
            ' than as a failed response.
            Throw ex
        End Try
    End Function

#End Region

#Region "UserLogin"

    ''' <summary>
    ''' Returns the new token only when both credentials are non-empty and SaveServiceToken reports
    ''' success; for example, an empty password returns "" and nothing is saved.
    ''' </summary>
    Public Function UserLoginGenerateToken(userName As String, password As String) As String Implements ITransactions.UserLoginGenerateToken
        Try
            Dim newToken As Guid
            newToken = Guid.NewGuid()
            ' A Guid converts to its hyphenated 36-character text, so the emptiness check below
            ' passes whenever this line is reached.
            UserToken = Convert.ToString(newToken)
            If ((Not String.IsNullOrEmpty(userName)) AndAlso (Not String.IsNullOrEmpty(password))) Then
                If (Not String.IsNullOrEmpty(UserToken)) Then
                    Dim bLServiceToken As New PI.Business.BLServiceToken()
                    ' HttpContext.Current depends on the host running in ASP.NET compatibility
                    ' mode, which the class attribute permits but does not force.
                    Dim ipAddress = System.Web.HttpContext.Current.Request.UserHostAddress
                    ' The token is stored together with the credentials and the caller's IP
                    ' address, so validation later needs only the token string.
                    If Not bLServiceToken.SaveServiceToken(userName, password, UserToken, ipAddress) Then
                        Return String.Empty
                    End If
                End If
            Else
                Return String.Empty
            End If
            Return UserToken
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Adds no checks of its own; it only forwards to IsValidateToken.
    ''' </summary>
    Private Function IsValidateUserWithToken() As Boolean
        Try
            Return IsValidateToken()

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Accepts a request only when the stored-token lookup finds the header value exactly as sent,
    ''' with no prefix stripped.
    ''' </summary>
    Private Function IsValidateToken() As Boolean

        Try
            Dim bLServiceToken As New PI.Business.BLServiceToken()
            Dim incomingRequest As IncomingWebRequestContext = WebOperationContext.Current.IncomingRequest
            Dim authToken As String = String.Empty
            authToken = incomingRequest.Headers.Item("Authorization")
            If (String.IsNullOrEmpty(authToken)) Then
                ' An empty Authorization header falls back to the User-Agent value, so a client
                ' may carry its token there instead.
                authToken = incomingRequest.UserAgent
            End If
            ' If both headers are absent, authToken is Nothing and the result is False without a
            ' lookup; an empty User-Agent string is still passed to the lookup.
            If (authToken IsNot Nothing) Then
                If bLServiceToken.CheckServiceTokenAvailableOrNot(authToken) Then
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Transactions Api"

    ''' <summary>
    ''' Authenticates, then passes all arguments unchanged to BLEntity; any failure becomes a
    ''' ServiceResult rather than a fault.
    ''' </summary>
    Public Function SaveEntity(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, listEntity As PI.Entity.Transactions.Entity) As PI.Entity.Transactions.ServiceResult Implements ITransactions.SaveEntity
        Dim serviceResult As PI.Entity.Transactions.ServiceResult = New PI.Entity.Transactions.ServiceResult()
        Try
            If IsValidateUserWithToken() Then
                Return New PI.Business.BLEntity().SaveEntityForTransactions(userId, clientId, verticalId, languageId, listEntity)
            Else
                serviceResult.status = False
                serviceResult.message = "Authentication Failed!"
                Return serviceResult
            End If
        Catch ex As Exception
            serviceResult.status = False
            ' The exception message is returned to the client as the result message.
            serviceResult.message = ex.Message
            Return serviceResult
        End Try
    End Function

    ''' <summary>
    ''' Follows the same authenticate-then-delegate pattern as SaveEntity, sending the Establishment
    ''' to BLObject.
    ''' </summary>
    Public Function SaveObject(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, listObject As PI.Entity.Transactions.Establishment) As PI.Entity.Transactions.ServiceResult Implements ITransactions.SaveObject
        Dim serviceResult As PI.Entity.Transactions.ServiceResult = New PI.Entity.Transactions.ServiceResult()
        Try
            If IsValidateUserWithToken() Then
                Return New PI.Business.BLObject().SaveObjectForTransactions(userId, clientId, verticalId, languageId, listObject)
            Else
                serviceResult.status = False
                serviceResult.message = "Authentication Failed!"
                Return serviceResult
            End If
        Catch ex As Exception
            serviceResult.status = False
            serviceResult.message = ex.Message
            Return serviceResult
        End Try
    End Function

    Public Function SaveQuickInspection(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, listData As PI.Entity.Transactions.InspectionDetails) As PI.Entity.Transactions.ServiceResult Implements ITransactions.SaveQuickInspection
        Dim serviceResult As PI.Entity.Transactions.ServiceResult = New PI.Entity.Transactions.ServiceResult()
        Try
            If IsValidateUserWithToken() Then
                ' Arguments go to SaveQuickInspection with languageId placed before verticalId,
                ' the reverse of this method's parameter order.
                Return New PI.Business.BLProjectBasics().SaveQuickInspection(userId, clientId, languageId, verticalId, listData)
            Else
                serviceResult.status = False
                serviceResult.message = "Authentication Failed!"
                Return serviceResult
            End If
        Catch ex As Exception
            serviceResult.status = False
            serviceResult.message = ex.Message
            Return serviceResult
        End Try
    End Function

    ''' <summary>
    ''' An unauthenticated call gets an empty Entity instead of an error, so status is not reported
    ''' separately from the data.
    ''' </summary>
    Public Function GetEntityDetailsById(entityId As Long) As PI.Entity.Transactions.Entity Implements ITransactions.GetEntityDetailsById
        Try
            Dim entityDetails As New PI.Entity.Transactions.Entity()
            If IsValidateUserWithToken() Then
                Return New PI.Business.BLEntity().GetEntityDetailsByIdForTransactions(entityId)
            Else
                Return entityDetails
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Behaves like GetEntityDetailsById, with the clientId also passed to BLObject to scope the
    ''' lookup.
    ''' </summary>
    Public Function GetObjectDetailsById(establishmentId As Long, clientId As Integer) As PI.Entity.Transactions.Establishment Implements ITransactions.GetObjectDetailsById
        Try
            Dim establishmentDetails As New PI.Entity.Transactions.Establishment()
            If IsValidateUserWithToken() Then
                Return New PI.Business.BLObject().GetObjectDetailsByIdForTransactions(establishmentId, clientId)
            Else
                Return establishmentDetails
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Behaves like the other lookups, returning an empty Schedule when the token check fails.
    ''' </summary>
    Public Function GetScheduleDetailsById(scheduleId As Long, clientId As Integer) As PI.Entity.Transactions.Schedule Implements ITransactions.GetScheduleDetailsById
        Try
            Dim scheduleDetails As New PI.Entity.Transactions.Schedule()
            If IsValidateUserWithToken() Then
                Return New PI.Business.BLSchedule().GetScheduleDetailsbyIdForTransactions(scheduleId, clientId)
            Else
                Return scheduleDetails
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

End Class
