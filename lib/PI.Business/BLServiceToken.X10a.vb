Namespace PI.Business
    Partial Public Class BLServiceToken
        ''' The sign-in service checked the password: the token is stored for the user name as it is.
        Public Function SaveServiceTokenSSO(userName As String, password As String, token As String, ipAddress As String) As Boolean
            Return SaveFeedbackServiceToken(userName, token, ipAddress)
        End Function
    End Class
End Namespace
