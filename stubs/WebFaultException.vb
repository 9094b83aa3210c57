' Stand-in for System.ServiceModel.Web.WebFaultException and WebFaultException(Of T), which Mono 6.8 lacks:
' a SOAP fault that keeps the HTTP status code and carries the detail's text as its reason.
Imports System.Net

Namespace System.ServiceModel.Web
    Public Class WebFaultException
        Inherits FaultException

        Public ReadOnly Property StatusCode As HttpStatusCode

        Public Sub New(statusCode As HttpStatusCode)
            MyBase.New(statusCode.ToString())
            Me.StatusCode = statusCode
        End Sub
    End Class

    Public Class WebFaultException(Of T)
        Inherits FaultException(Of T)

        Public ReadOnly Property StatusCode As HttpStatusCode

        Public Sub New(detail As T, statusCode As HttpStatusCode)
            MyBase.New(detail, New FaultReason(Convert.ToString(detail)))
            Me.StatusCode = statusCode
        End Sub
    End Class
End Namespace
