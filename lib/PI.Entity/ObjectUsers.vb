Namespace PI.Entity
    Public Class ObjectUsers
        Property UserId As Integer
        Property UserName As String
        Property EmployeeName As String
        Property Email As String
        Property EstablishmentId As Long
        ''' <summary>
        ''' AccessStatus is a raw Integer and reads 0 on a new instance.
        ''' </summary>
        Property AccessStatus As Integer
    End Class
End Namespace
