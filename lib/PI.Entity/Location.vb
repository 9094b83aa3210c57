Namespace PI.Entity
    Public Class Location
        Property ID As Long
        Property ClientId As Integer
        ''' <summary>
        ''' PostalCodeId is a Long, while Address is free text.
        ''' </summary>
        Property PostalCodeId As Long
        Property Description As String
        Property Address As String
    End Class
End Namespace
