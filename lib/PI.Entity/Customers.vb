Namespace PI.Entity
    ''' The admin portal's customer: the client of its code.
    Public Class Customers
        Property ClientId As Long
        Property ClientCode As String
        Property ClientName As String
        Property NIF As String
        Property Email As String
        Property Phone As String
    End Class
End Namespace
