Namespace PI.Entity
    ''' <summary>
    ''' Uses the same EntityId and ProductId types as EntityProduct, with the user's names added.
    ''' </summary>
    Public Class EntityProductUsersList
        Property UserId As Integer
        Property UserName As String
        Property EmployeeName As String
        Property EntityId As Long
        Property ProductId As Integer
    End Class
End Namespace
