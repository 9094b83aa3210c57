Namespace PI.Entity
    ''' An object (Establishment) of a project (Entity, entityId).
    Public Class ProjectObjects
        ''' <summary>
        ''' Has the same fields as Establishment except email, with the same names and types, so
        ''' values map one to one by name.
        ''' </summary>
        Property establishmentId As Long
        Property clientId As Integer
        Property verticalId As Integer
        Property entityId As Long
        Property parentId As Long
        Property establishmentCode As String
        Property establishmentName As String
        Property address As String
        Property postalCode As String
        Property objectTypeId As Integer
    End Class
End Namespace
