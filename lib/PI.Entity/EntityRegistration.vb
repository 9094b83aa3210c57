Namespace PI.Entity
    Public Class EntityRegistration
        Property ID As Long
        Property ClientId As Integer
        Property Guid As String
        Property NIF As String
        Property EntityName As String
        Property ContactName As String
        Property Email As String
        Property Phone As String
        Property Address As String
        ''' <summary>
        ''' RegistrationDate is a non-nullable Date, so it reads Date.MinValue when unset; EntityId
        ''' and ContactId are Longs that stay 0 until set.
        ''' </summary>
        Property RegistrationDate As Date
        Property EntityId As Long
        Property ContactId As Long
    End Class
End Namespace
