Namespace PI.Entity
    Public Class Natureza
        ''' <summary>
        ''' NaturezaId and ClientId are both Integers.
        ''' </summary>
        Property NaturezaId As Integer
        Property ClientId As Integer
        Property Description As String
    End Class
End Namespace
