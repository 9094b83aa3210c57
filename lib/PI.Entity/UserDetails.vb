Namespace PI.Entity
    Public Class UserDetails
        Property UserId As Long
        Property UserName As String
        Property EmployeeName As String
        Property Email As String
        Property clientId As Long
    End Class
End Namespace
