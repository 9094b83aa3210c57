Namespace PI.Business
    Public Class BLExternalUsers
        ''' The portal user of that e-mail, password and type whose entity is the client's; Nothing where none.
        Function ValidateExternalUserLogin(emailId As String, password As String, userType As String, clientId As Integer) As PI.Entity.ExternalUser
            Return DataHelper.QueryFirst(Of PI.Entity.ExternalUser)("SELECT u.* FROM ExternalUser u JOIN Entity e ON e.entityId = u.EntityId WHERE u.EmailId = ? AND u.Password = ? AND u.UserType = ? AND e.clientId = ?", emailId, password, userType, clientId)
        End Function
    End Class
End Namespace
