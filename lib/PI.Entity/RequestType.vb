Namespace PI.Entity
    Public Class RequestType
        ''' <summary>
        ''' RequestTypeId is a Long and ClientId an Integer.
        ''' </summary>
        Property RequestTypeId As Long
        Property ClientId As Integer
        Property Description As String
    End Class
End Namespace
