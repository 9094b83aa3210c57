Namespace PI.Entity
    Public Class Country
        ''' <summary>
        ''' CountryId is an Integer, and CountryName is a free String.
        ''' </summary>
        Property CountryId As Integer
        Property ClientId As Integer
        Property CountryName As String
    End Class
End Namespace
