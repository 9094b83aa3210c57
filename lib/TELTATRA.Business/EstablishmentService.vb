Namespace TELTATRA.Business
    ''' An object's details as the NIF lookup service gives them.
    Public Class EstablishmentService
        Property EstablishmentId As Long
        Property TitleId As Long
        Property CountryCode As String
        Property NIF As String
        Property Name As String
        Property Address As String
        Property PostalCode As String
        Property Town As String
    End Class
End Namespace
