Namespace PI.Entity
    ''' A client portal user (table ExternalUser) as its login gives it: no password.
    Public Class ExternalUser
        Property ExternalUserId As Long
        Property EntityId As Long
        Property Name As String
        Property EmailId As String
        Property UserType As String

        Property Password As String
        Property EstablishmentId As Long?
        Property ContactId As Long?
    End Class
End Namespace
