Namespace PI.Entity
    Public Class Entity
        Inherits Transactions.Entity
        Property clientId As Integer
        ''' <summary>
        ''' entityTypeId is a Long, the type of EntityType.EntityTypeId.
        ''' </summary>
        Property entityTypeId As Long
        Property NIF As String
    End Class
End Namespace
