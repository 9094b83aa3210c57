Namespace TELTATRA.Business
    ''' <summary>
    ''' Pairs an entity and a product with a user, carrying the user and employee names alongside
    ''' the ids.
    ''' </summary>
    Public Class EntityProductUsers
        Property ID As Long
        Property EntityId As Long
        Property ProductId As Integer
        Property UserId As Integer
        Property UserName As String
        Property EmployeeName As String
    End Class
End Namespace
