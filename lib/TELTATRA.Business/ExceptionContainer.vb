Imports System.Net
Imports System.Runtime.Serialization
Imports System.ServiceModel.Web

Namespace TELTATRA.Business
    ''' <summary>
    ''' DataContract and DataMember put these three properties into the serialized fault body.
    ''' </summary>
    <DataContract()>
    Public Class ExceptionContainer
        <DataMember()> Public Property ErrorMessage As String
        <DataMember()> Public Property OperationName As String
        <DataMember()> Public Property ErrorType As ErrorCode.ErrorType

        Public Overrides Function ToString() As String
            Return ErrorMessage
        End Function

        Public Shared Function PIException(message As String, OPERATION_NAME As String) As WebFaultException(Of ExceptionContainer)
            ' Every fault built here carries HTTP 500, and ErrorType stays 0 unless the third
            ' overload sets it.
            Return New WebFaultException(Of ExceptionContainer)(New ExceptionContainer With {.ErrorMessage = message, .OperationName = OPERATION_NAME}, HttpStatusCode.InternalServerError)
        End Function

        Public Shared Function PIException(caughtException As Exception, OPERATION_NAME As String) As WebFaultException(Of ExceptionContainer)
            ' Only the message is kept; the exception's type and inner exception are not carried.
            Return PIException(caughtException.Message, OPERATION_NAME)
        End Function

        Public Shared Function PIException(errorType As ErrorCode.ErrorType, message As String, OPERATION_NAME As String) As WebFaultException(Of ExceptionContainer)
            Dim fault = PIException(message, OPERATION_NAME)
            ' Detail is the container built above, so setting ErrorType here changes the fault
            ' that is returned.
            fault.Detail.ErrorType = errorType
            Return fault
        End Function
    End Class
End Namespace
