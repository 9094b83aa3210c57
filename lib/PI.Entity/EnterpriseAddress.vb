Namespace PI.Entity
    Public Class EnterpriseAddress
        Property ClientAddressId As Long
        Property ClientId As Long
        Property Address As String
        ''' <summary>
        ''' IsMainAddress starts False; the class itself places no limit on how many addresses a
        ''' client has.
        ''' </summary>
        Property IsMainAddress As Boolean
    End Class
End Namespace
