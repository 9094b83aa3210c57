Namespace TELTATRA.Business
    ''' <summary>
    ''' A postal code row: its id, the code and its locality.
    ''' </summary>
    Public Class PostalcodeIpad
        Property PostalCodeId As Long
        Property Code As String
        Property Locality As String
    End Class
End Namespace
