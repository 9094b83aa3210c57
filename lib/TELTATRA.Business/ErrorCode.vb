Namespace TELTATRA.Business
    Public Class ErrorCode
        ''' <summary>
        ''' ObjectNotExists (4) is the code that EmailDataSource's methods set in errorCode; success
        ''' is 0, which is not a member here.
        ''' </summary>
        Public Enum ErrorType
            FailedAuthenticate = 1
            AuthenticationFailed = 2
            IncorrectOTP = 3
            ObjectNotExists = 4
            SuccessWithInvalidResultmessage = 5
        End Enum
    End Class
End Namespace
