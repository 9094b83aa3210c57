Imports TELTATRA.Business

Namespace PI.Business
    Public Class BLServiceToken
        ''' Stores the token when the user name and password match a user.
        Public Function SaveServiceToken(userName As String, password As String, token As String, ipAddress As String) As Boolean
            ' The lookup gives Nothing when no user has this name and password pair; only then is
            ' False returned, before anything is stored.
            If DataHelper.Scalar("SELECT UserId FROM Users WHERE UserName = ? AND Password = ?", userName, password) Is Nothing Then Return False
            Return SaveFeedbackServiceToken(userName, token, ipAddress)
        End Function

        ''' <summary>
        ''' Inserts a new row on each call, with the created and updated dates set to the same
        ''' instant; True only when exactly one row was inserted.
        ''' </summary>
        Public Function SaveFeedbackServiceToken(userName As String, token As String, ipAddress As String) As Boolean
            Dim now = BaseBusiness.GetCurrentDateTime()
            Return DataHelper.Execute("INSERT INTO ServiceToken (Token, UserName, IpAddress, CreatedDate, UpdatedDate) VALUES (?, ?, ?, ?, ?)",
                                      token, userName, ipAddress, now, now) = 1
        End Function

        ''' <summary>
        ''' True when any row holds the token, whatever its dates.
        ''' </summary>
        Public Function CheckServiceTokenAvailableOrNot(token As String) As Boolean
            Return Convert.ToInt64(DataHelper.Scalar("SELECT count(*) FROM ServiceToken WHERE Token = ?", token)) > 0
        End Function

        ''' <summary>
        ''' Refreshes only UpdatedDate of the rows holding the token; an unknown token matches no
        ''' row.
        ''' </summary>
        Public Sub UpdateServiceToken(token As String)
            DataHelper.Execute("UPDATE ServiceToken SET UpdatedDate = ? WHERE Token = ?", BaseBusiness.GetCurrentDateTime(), token)
        End Sub

        ''' The sign-in service checked the password: the token is stored for the user name as it is.
        Public Function SaveServiceTokenSSO(userName As String, password As String, token As String, ipAddress As String) As Boolean
            Return SaveFeedbackServiceToken(userName, token, ipAddress)
        End Function
    End Class
End Namespace
