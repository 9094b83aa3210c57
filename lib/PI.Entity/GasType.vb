Namespace PI.Entity
    Public Class GasType
        ''' <summary>
        ''' GasTypeId is a Long and ClientId an Integer.
        ''' </summary>
        Property GasTypeId As Long
        Property ClientId As Integer
        Property Description As String
    End Class
End Namespace
