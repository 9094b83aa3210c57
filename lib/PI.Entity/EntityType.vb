Namespace PI.Entity
    Public Class EntityType
        Property EntityTypeId As Long
        Property EntityType As String
        Property Description As String
        ''' <summary>
        ''' ClientId is an Integer while EntityTypeId is a Long.
        ''' </summary>
        Property ClientId As Integer
    End Class
End Namespace
