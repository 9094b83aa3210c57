Namespace PI.Entity
    Public Class TransparencyData
        Property ID As Long
        Property ClientId As Integer
        Property Description As String
        Property Value As String
        Property CreatedDate As DateTime?
    End Class
End Namespace
