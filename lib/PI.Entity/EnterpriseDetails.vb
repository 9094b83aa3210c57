Namespace PI.Entity
    Public Class EnterpriseDetails
        Property ClientId As Long
        Property ClientCode As String
        Property ClientName As String
        ''' <summary>
        ''' ClientId, ClientCode and ClientName match Enterprise; IsAssigned is the only added flag.
        ''' </summary>
        Property IsAssigned As Boolean
    End Class
End Namespace
