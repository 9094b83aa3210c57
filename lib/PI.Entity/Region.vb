Namespace PI.Entity
    Public Class Region
        ''' <summary>
        ''' ID and ClientId are both Integers, unlike the Long ID of ResponseType.
        ''' </summary>
        Property ID As Integer
        Property ClientId As Integer
        Property Description As String
    End Class
End Namespace
