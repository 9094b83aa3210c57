Namespace PI.Entity
    ''' <summary>
    ''' Carries an object's code and name, together with an entity's name, address and NIF, in one
    ''' flat row.
    ''' </summary>
    Public Class ObjectLookup
        Property ObjectId As Long
        Property ObjectCode As String
        Property ObjectName As String
        Property EntityId As Long
        Property EntityName As String
        Property Address As String
        Property NIF As String
    End Class
End Namespace
