Namespace PI.Entity
    ''' <summary>
    ''' Holds the same client fields as Customers, plus ImageURL and UpdatedBy; ClientId is a Long
    ''' in both.
    ''' </summary>
    Public Class Enterprise
        Property ClientId As Long
        Property ClientCode As String
        Property ClientName As String
        Property NIF As String
        Property Phone As String
        Property Email As String
        Property ImageURL As String
        Property UpdatedBy As Integer
    End Class
End Namespace
