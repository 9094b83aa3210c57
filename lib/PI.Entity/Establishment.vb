Namespace PI.Entity
    Public Class Establishment
        Property establishmentId As Long
        Property clientId As Integer
        Property verticalId As Integer
        Property entityId As Long
        Property establishmentCode As String
        Property establishmentName As String
        Property address As String
        ''' <summary>
        ''' parentId is a Long, the type of establishmentId, and reads 0 until set; ProjectObjects
        ''' carries these same camelCase fields.
        ''' </summary>
        Property parentId As Long
        Property objectTypeId As Integer
        Property postalCode As String
        Property email As String
    End Class
End Namespace
