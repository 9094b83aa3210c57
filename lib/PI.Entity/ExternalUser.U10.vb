Namespace PI.Entity
    Partial Public Class ExternalUser
        Property Password As String
        Property EstablishmentId As Long?
        Property ContactId As Long?
    End Class
End Namespace
