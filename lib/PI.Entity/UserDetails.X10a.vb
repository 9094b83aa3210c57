Namespace PI.Entity
    Partial Public Class UserDetails
        Property EnterpriseId As Long
        Property UID As Long
        Property APIMessage As String
        Property IsMPINAvailable As Boolean
        Property EnableSSO As Boolean
        Property lstEnterprise As List(Of Lookup)
        Property UserToken As String
    End Class
End Namespace
