Imports System.Net
Imports System.Runtime.Serialization
Imports System.ServiceModel.Web

Namespace TELTATRA.Business
    <DataContract()>
    Public Class ExceptionContainer
        <DataMember()> Public Property ErrorMessage As String
        <DataMember()> Public Property OperationName As String

        Public Overrides Function ToString() As String
            Return ErrorMessage
        End Function

        Public Shared Function PIException(message As String, OPERATION_NAME As String) As WebFaultException(Of ExceptionContainer)
            Return New WebFaultException(Of ExceptionContainer)(New ExceptionContainer With {.ErrorMessage = message, .OperationName = OPERATION_NAME}, HttpStatusCode.InternalServerError)
        End Function

        Public Shared Function PIException(caughtException As Exception, OPERATION_NAME As String) As WebFaultException(Of ExceptionContainer)
            Return PIException(caughtException.Message, OPERATION_NAME)
        End Function
    End Class
End Namespace
